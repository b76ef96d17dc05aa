/*
 * Stand-in for csvFile.dll, the native library that frmMain's Read_csvFile and
 * Write_csvFile declare; the original is not available here. Mono loads this as
 * libcsvFile.so. One list entry per line: number,X,Y,comment. positondata points at the
 * first frmMain.MARK_PARAMETERS.POSITION_PARAMETERS (Integer, Double, Double: 24 bytes),
 * comment at the first byte of COMMENTLENGTH (32) Shift-JIS bytes per entry, cut at the
 * first zero byte. Success is 1, failure 0; a failed read leaves the
 * caller's arrays and count as they were.
 */
#define _GNU_SOURCE
#include <locale.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#define COMMENTLENGTH 32

struct position {
    int number;
    double x;
    double y;
};

int Write_csvFile(struct position *positondata, unsigned char *comment, int arraycount,
                  const char *filepath, int addwriteflag)
{
    locale_t c = newlocale(LC_NUMERIC_MASK, "C", (locale_t)0), old = uselocale(c);
    FILE *f = fopen(filepath, addwriteflag ? "a" : "w");
    int ok = f != NULL;

    for (int i = 0; ok && i < arraycount; i++) {
        const unsigned char *text = comment + (size_t)i * COMMENTLENGTH;
        size_t n = strnlen((const char *)text, COMMENTLENGTH);
        ok = fprintf(f, "%d,%.6f,%.6f,", positondata[i].number, positondata[i].x, positondata[i].y) > 0
             && fwrite(text, 1, n, f) == n && fputs("\r\n", f) >= 0;
    }
    if (f && fclose(f) != 0)
        ok = 0;
    uselocale(old);
    freelocale(c);
    return ok;
}

/* Length of a comment cut to fit a slot with its terminating zero, on a Shift-JIS character
 * boundary (lead bytes 0x81-0x9F and 0xE0-0xFC begin a two-byte character). */
static size_t comment_length(const unsigned char *text)
{
    size_t n = 0, step;

    for (; text[n]; n += step) {
        step = ((text[n] >= 0x81 && text[n] <= 0x9F) || (text[n] >= 0xE0 && text[n] <= 0xFC)) && text[n + 1] ? 2 : 1;
        if (n + step > COMMENTLENGTH - 1)
            break;
    }
    return n;
}

int Read_csvFile(struct position *positondata, unsigned char *comment, int *arraycount,
                 const char *filepath, int maxdata)
{
    locale_t c = newlocale(LC_NUMERIC_MASK, "C", (locale_t)0), old = uselocale(c);
    FILE *f = fopen(filepath, "r");
    char line[1024];
    int count = 0, ok = f != NULL;
    /* Every line is read into these first, so nothing is filled unless the whole file is good. */
    struct position *entries = calloc((size_t)maxdata + 1, sizeof *entries);
    unsigned char *text = calloc((size_t)maxdata + 1, COMMENTLENGTH);

    ok = ok && entries && text;
    while (ok && count < maxdata && fgets(line, sizeof line, f)) {
        struct position p;
        int used = 0;
        line[strcspn(line, "\r\n")] = '\0';
        if (!line[0])
            continue;
        if (sscanf(line, "%d,%lf,%lf,%n", &p.number, &p.x, &p.y, &used) < 3 || !used) {
            ok = 0;
            break;
        }
        unsigned char *rest = (unsigned char *)line + used;
        memcpy(text + (size_t)count * COMMENTLENGTH, rest, comment_length(rest));
        entries[count++] = p;
    }
    if (f)
        fclose(f);
    uselocale(old);
    freelocale(c);
    if (ok) {
        memcpy(positondata, entries, (size_t)count * sizeof *entries);
        memcpy(comment, text, (size_t)count * COMMENTLENGTH);
        *arraycount = count;
    }
    free(entries);
    free(text);
    return ok;
}
