/*
 * Stand-in for the Windows profile API of kernel32.dll (GetPrivateProfileString and
 * WritePrivateProfileString), which clsFile calls and Mono on Linux does not have.
 * Built as a shared library and loaded with LD_PRELOAD: Mono then finds these two
 * entries in the running process. It does the real work on an ini file: [section]
 * and key=value lines, names compared without case, '\' in paths taken as '/'.
 */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

#define LINE_MAX_LEN 1024

static void unix_path(const char *in, char *out, size_t size)
{
    size_t i;
    for (i = 0; in[i] && i + 1 < size; i++)
        out[i] = in[i] == '\\' ? '/' : in[i];
    out[i] = '\0';
}

static char *trim(char *s)
{
    char *end;
    while (isspace((unsigned char)*s))
        s++;
    end = s + strlen(s);
    while (end > s && isspace((unsigned char)end[-1]))
        *--end = '\0';
    return s;
}

/* Section name of a "[name]" line, or NULL; the line is changed in place. */
static char *section_of(char *line)
{
    char *s = trim(line), *close;
    if (*s != '[' || !(close = strchr(s, ']')))
        return NULL;
    *close = '\0';
    return trim(s + 1);
}

/* Key of a "key=value" line with its value in *value, or NULL. */
static char *key_of(char *line, char **value)
{
    char *eq = strchr(line, '=');
    if (!eq)
        return NULL;
    *eq = '\0';
    *value = trim(eq + 1);
    return trim(line);
}

static int copy_out(const char *value, char *out, int size)
{
    int n = (int)strlen(value);
    if (size <= 0)
        return 0;
    if (n > size - 1)
        n = size - 1;
    memcpy(out, value, n);
    out[n] = '\0';
    return n;
}

int GetPrivateProfileString(const char *section, const char *key, const char *def,
                            char *out, int size, const char *file)
{
    char path[4096], line[LINE_MAX_LEN], *name, *value;
    int in_section = 0;
    FILE *f;

    unix_path(file, path, sizeof path);
    f = fopen(path, "r");
    if (f) {
        while (fgets(line, sizeof line, f)) {
            char copy[LINE_MAX_LEN];
            strcpy(copy, line);
            if ((name = section_of(copy))) {
                in_section = strcasecmp(name, section) == 0;
            } else if (in_section && (name = key_of(line, &value)) && strcasecmp(name, key) == 0) {
                fclose(f);
                return copy_out(value, out, size);
            }
        }
        fclose(f);
    }
    return copy_out(def ? def : "", out, size);
}

int WritePrivateProfileString(const char *section, const char *key, const char *value,
                              const char *file)
{
    char path[4096], line[LINE_MAX_LEN], *name, *v;
    char *text = NULL;
    size_t len = 0, cap = 0;
    int in_section = 0, seen_section = 0, done = 0;
    FILE *f;

#define APPEND(str) do { size_t l_ = strlen(str); \
        if (len + l_ + 1 > cap) { cap = (len + l_ + 1) * 2; text = realloc(text, cap); } \
        memcpy(text + len, str, l_ + 1); len += l_; } while (0)

    unix_path(file, path, sizeof path);
    APPEND("");
    f = fopen(path, "r");
    if (f) {
        while (fgets(line, sizeof line, f)) {
            char copy[LINE_MAX_LEN], entry[LINE_MAX_LEN];
            strcpy(copy, line);
            if ((name = section_of(copy))) {
                if (in_section && !done && value) {
                    snprintf(entry, sizeof entry, "%s=%s\n", key, value);
                    APPEND(entry);
                    done = 1;
                }
                in_section = strcasecmp(name, section) == 0;
                seen_section |= in_section;
            } else if (in_section && !done && (name = key_of(copy, &v)) && strcasecmp(name, key) == 0) {
                if (value) {
                    snprintf(entry, sizeof entry, "%s=%s\n", key, value);
                    APPEND(entry);
                }
                done = 1;
                continue;
            }
            APPEND(line);
            if (len && text[len - 1] != '\n')
                APPEND("\n");
        }
        fclose(f);
    }
    if (!done && value) {
        char entry[LINE_MAX_LEN];
        if (!seen_section) {
            snprintf(entry, sizeof entry, "[%s]\n", section);
            APPEND(entry);
        }
        snprintf(entry, sizeof entry, "%s=%s\n", key, value);
        APPEND(entry);
    }
    f = fopen(path, "w");
    if (!f) {
        free(text);
        return 0;
    }
    fputs(text, f);
    fclose(f);
    free(text);
    return 1;
}
