/*
 * Stand-in for the XY stage controller on a serial line; no real device is driven.
 * It opens a pseudo-terminal, links it at the given device name and answers the text
 * commands that clsStageControlSHOT (SHOT-702 / SHOT-302GS, "-f shot") or
 * clsStageControlTECH (FC-101G / SC-101G / FC-401G / FC-501G, "-f fc") send, for two
 * axes. Every reply is computed from its state: positions in pulses, moves that take
 * time at the speed D: set, a logical origin, and hard limits at +/- the -l value.
 *
 *   stagesim [-f shot|fc] [-l limit_pulses] DEVICE      e.g. stagesim -f fc /dev/ttyUSB0
 */
#define _XOPEN_SOURCE 600
#define _DEFAULT_SOURCE
#include <ctype.h>
#include <fcntl.h>
#include <math.h>
#include <signal.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/select.h>
#include <termios.h>
#include <time.h>
#include <unistd.h>

#define AXES 2

struct axis {
    double pos;         /* mechanical position, pulses */
    double target;      /* mechanical target of the running move */
    double rate;        /* pulses per second of the running move */
    long speed;         /* F of D: */
    long pending;       /* logical target given by A: or K: */
    int has_pending;
    int moving;
    long origin;        /* mechanical position of the logical 0 */
};

static struct axis ax[AXES];
static int shot = 1, linear_pending;
static long hard_limit = 10000000;
static const char *link_path;
static int master_fd;

static void cleanup(int sig)
{
    unlink(link_path);
    _exit(sig ? 0 : 1);
}

static double now(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    return ts.tv_sec + ts.tv_nsec / 1e9;
}

static void advance(double dt)
{
    for (int i = 0; i < AXES; i++) {
        struct axis *a = &ax[i];
        if (!a->moving)
            continue;
        double step = a->rate * dt, left = a->target - a->pos;
        if (fabs(left) <= step) {
            a->pos = a->target;
            a->moving = 0;
        } else {
            a->pos += left > 0 ? step : -step;
        }
    }
}

static long logical(int i) { return lround(ax[i].pos) - ax[i].origin; }
static int busy(void) { return ax[0].moving || ax[1].moving; }
static int at_plus(int i) { return ax[i].pos >= hard_limit; }
static int at_minus(int i) { return ax[i].pos <= -hard_limit; }

static void start_move(int i, double mech_target, double rate)
{
    if (mech_target > hard_limit) mech_target = hard_limit;
    if (mech_target < -hard_limit) mech_target = -hard_limit;
    ax[i].target = mech_target;
    ax[i].rate = rate > 0 ? rate : 1;
    ax[i].moving = ax[i].target != ax[i].pos;
}

static void go(void)
{
    double dist[AXES], longest = 0;
    for (int i = 0; i < AXES; i++) {
        dist[i] = ax[i].has_pending ? fabs(ax[i].pending + ax[i].origin - ax[i].pos) : 0;
        if (dist[i] > longest) longest = dist[i];
    }
    for (int i = 0; i < AXES; i++) {
        if (!ax[i].has_pending)
            continue;
        double rate = ax[i].speed;
        if (linear_pending && longest > 0)      /* both axes arrive together */
            rate = ax[i].speed * dist[i] / longest;
        start_move(i, ax[i].pending + ax[i].origin, rate);
        ax[i].has_pending = 0;
    }
    linear_pending = 0;
}

/* Axis part after "X:": '1'..'2' gives one index, 'W' (or 'E' for L:) all; -1 if bad. */
static int axis_spec(const char **p, int *all)
{
    *all = 0;
    if (**p == 'W' || **p == 'E') { (*p)++; *all = 1; return 0; }
    if (**p >= '1' && **p < '1' + AXES) return *(*p)++ - '1';
    return -1;
}

/* "+P100" or "-P100"; returns 0 if bad. */
static int signed_pulses(const char **p, long *value)
{
    int sign;
    char *end;
    if (**p != '+' && **p != '-') return 0;
    sign = *(*p)++ == '-' ? -1 : 1;
    if (**p != 'P') return 0;
    (*p)++;
    if (!isdigit((unsigned char)**p)) return 0;
    *value = sign * strtol(*p, &end, 10);
    *p = end;
    return 1;
}

static int set_targets(const char *p, int linear)
{
    int all, i = axis_spec(&p, &all);
    long v[AXES];
    if (i < 0 || (linear && !all)) return 0;
    for (int k = all ? 0 : i; k <= (all ? AXES - 1 : i); k++)
        if (!signed_pulses(&p, &v[k])) return 0;
    if (*p) return 0;
    for (int k = all ? 0 : i; k <= (all ? AXES - 1 : i); k++) {
        ax[k].pending = v[k];
        ax[k].has_pending = 1;
    }
    linear_pending = linear;
    return 1;
}

/* D:1S500F1000R100, D:WS..F..R..S..F..R.. (SHOT); D:1F5000, D:WF5000F3000 (FC). */
static int set_speed(const char *p)
{
    int all, i = axis_spec(&p, &all), k = all ? 0 : i, got = 0;
    long f[AXES];
    if (i < 0) return 0;
    while (*p) {
        char letter = *p++;
        char *end;
        long value = strtol(p, &end, 10);
        if (end == p || !strchr("SFR", letter)) return 0;
        p = end;
        if (letter == 'F') {
            if (k >= AXES) return 0;
            f[k++] = value;
            got++;
        }
    }
    if (got != (all ? AXES : 1)) return 0;
    for (int n = 0; n < got; n++)
        ax[(all ? 0 : i) + n].speed = f[n] > 0 ? f[n] : 1;
    return 1;
}

static void each_axis(const char *p, void (*fn)(int), int *ok)
{
    int all, i = axis_spec(&p, &all);
    *ok = i >= 0 && !*p;
    if (!*ok) return;
    for (int k = all ? 0 : i; k <= (all ? AXES - 1 : i); k++)
        fn(k);
}

static void home(int i) { ax[i].origin = 0; ax[i].has_pending = 0; start_move(i, 0, ax[i].speed); }
static void zero(int i) { ax[i].origin = lround(ax[i].pos); }
static void halt(int i) { ax[i].moving = 0; ax[i].has_pending = 0; }

static void status(char *out, size_t size)
{
    long p0 = logical(0), p1 = logical(1);
    if (shot) {
        int l0 = at_plus(0) || at_minus(0), l1 = at_plus(1) || at_minus(1);
        char limit = l0 && l1 ? 'W' : l0 ? 'L' : l1 ? 'M' : 'K';
        snprintf(out, size, "%c%9ld,%c%9ld,K,%c,%c", p0 < 0 ? '-' : '+', labs(p0),
                 p1 < 0 ? '-' : '+', labs(p1), limit, busy() ? 'B' : 'R');
    } else {
        char lim[AXES];
        for (int i = 0; i < AXES; i++)
            lim[i] = at_plus(i) ? 'C' : at_minus(i) ? 'W' : 'K';
        snprintf(out, size, "%c%8ld,%c%8ld,K,%c,%c,K,K, %c", p0 < 0 ? '-' : '+', labs(p0),
                 p1 < 0 ? '-' : '+', labs(p1), lim[0], lim[1], busy() ? 'B' : 'R');
    }
}

/* Carries out one command line; returns the reply, or NULL for none. */
static const char *command(const char *line)
{
    static char reply[128];
    int ok = 0;

    if (!strcmp(line, "Q:")) {
        status(reply, sizeof reply);
        return reply;
    }
    if (!strcmp(line, "!:"))
        return busy() ? "B" : "R";
    if (!strncmp(line, "A:", 2))
        ok = set_targets(line + 2, 0);
    else if (shot && !strncmp(line, "K:", 2))
        ok = set_targets(line + 2, 1);
    else if (!strcmp(line, shot ? "G:" : "G")) {
        go();
        ok = 1;
    } else if (!strncmp(line, "H:", 2))
        each_axis(line + 2, home, &ok);
    else if (!strncmp(line, "R:", 2))
        each_axis(line + 2, zero, &ok);
    else if (!strncmp(line, "L:", 2))
        each_axis(line + 2, halt, &ok);
    else if (!strncmp(line, "D:", 2))
        ok = set_speed(line + 2);
    else if (!shot && !strncmp(line, "ACC:", 4))
        ok = line[4] >= '1' && line[4] < '1' + AXES && line[5] == ' ' && isdigit((unsigned char)line[6]);
    else if (shot && !strncmp(line, "S:", 2))   /* split number: axis digit, then the number */
        ok = line[2] >= '1' && line[2] < '1' + AXES && isdigit((unsigned char)line[3]);
    if (!shot)
        return NULL;
    return ok ? "OK" : "NG";
}

static void reply_to(const char *line, const char *term)
{
    const char *r = command(line);
    char out[160];
    if (!r) return;
    snprintf(out, sizeof out, "%s%s", r, term);
    if (write(master_fd, out, strlen(out)) < 0)
        perror("write");
}

int main(int argc, char **argv)
{
    int opt, slave_fd;
    struct termios tio;
    char buf[1024];
    size_t len = 0;
    double last;

    while ((opt = getopt(argc, argv, "f:l:")) != -1) {
        if (opt == 'f') shot = strcmp(optarg, "fc") != 0;
        else if (opt == 'l') hard_limit = atol(optarg);
        else break;
    }
    if (optind != argc - 1) {
        fprintf(stderr, "usage: %s [-f shot|fc] [-l limit_pulses] DEVICE\n", argv[0]);
        return 2;
    }
    link_path = argv[optind];
    for (int i = 0; i < AXES; i++)
        ax[i].speed = shot ? 30000 : 20000;

    master_fd = posix_openpt(O_RDWR | O_NOCTTY);
    if (master_fd < 0 || grantpt(master_fd) || unlockpt(master_fd)) {
        perror("pty");
        return 1;
    }
    /* Held open so the terminal survives the program closing and reopening the port. */
    slave_fd = open(ptsname(master_fd), O_RDWR | O_NOCTTY);
    tcgetattr(slave_fd, &tio);
    cfmakeraw(&tio);
    tcsetattr(slave_fd, TCSANOW, &tio);
    unlink(link_path);
    if (symlink(ptsname(master_fd), link_path)) {
        perror(link_path);
        return 1;
    }
    signal(SIGTERM, cleanup);
    signal(SIGINT, cleanup);
    printf("%s controller stand-in on %s (%s)\n", shot ? "SHOT" : "FC", link_path, ptsname(master_fd));
    fflush(stdout);

    last = now();
    for (;;) {
        fd_set fds;
        struct timeval tv = {0, 5000};
        FD_ZERO(&fds);
        FD_SET(master_fd, &fds);
        int ready = select(master_fd + 1, &fds, NULL, NULL, &tv);
        double t = now();
        advance(t - last);
        last = t;
        if (ready > 0) {
            ssize_t n = read(master_fd, buf + len, sizeof buf - 1 - len);
            if (n > 0) len += n;
        }
        /* Split at CR, LF or CRLF and answer with the same line end. */
        size_t start = 0;
        for (size_t i = 0; i < len; i++) {
            if (buf[i] != '\r' && buf[i] != '\n') continue;
            const char *term = buf[i] == '\n' ? "\n" : "\r";
            if (buf[i] == '\r') {
                if (i + 1 == len && ready > 0) break;   /* LF may follow: wait one more pass */
                if (i + 1 < len && buf[i + 1] == '\n') term = "\r\n";
            }
            buf[i] = '\0';
            if (i > start) reply_to(buf + start, term);
            i += strlen(term) - 1;
            start = i + 1;
        }
        memmove(buf, buf + start, len - start);
        len -= start;
        if (len == sizeof buf - 1) len = 0;
    }
}
