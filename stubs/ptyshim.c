/*
 * Stand-in shim that lets Mono's SerialPort use a pseudo-terminal, such as the one of the
 * controller stand-in, as if it were a serial line. Loaded with LD_PRELOAD. On a pty:
 * - the modem-line ioctls TIOCMBIS/TIOCMBIC (set and clear DTR, RTS) succeed and TIOCMGET
 *   reports CTS, DSR and carrier up; a pty refuses them, and SerialPort.Open would fail;
 * - tcsetattr succeeds when the only refusal is that a pty keeps 8 data bits and no parity
 *   (glibc reports that as EINVAL), so every data bits and parity setting can be opened;
 * - tcflush of the output queue (DiscardOutBuffer) does nothing: what was written has already
 *   reached the other end, and flushing would drop commands the stand-in has not read yet.
 * Everything else, and every other device, goes to libc unchanged.
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>
#include <sys/stat.h>
#include <sys/sysmacros.h>
#include <termios.h>

static int is_pty(int fd)
{
    struct stat st;
    return fstat(fd, &st) == 0 && S_ISCHR(st.st_mode) &&
           major(st.st_rdev) >= 136 && major(st.st_rdev) <= 143;
}

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, ...);
    va_list ap;
    void *arg;
    int ret;

    va_start(ap, request);
    arg = va_arg(ap, void *);
    va_end(ap);
    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    ret = real_ioctl(fd, request, arg);
    if (ret == -1 && (request == TIOCMBIS || request == TIOCMBIC || request == TIOCMGET) && is_pty(fd)) {
        if (request == TIOCMGET)
            *(int *)arg = TIOCM_CTS | TIOCM_DSR | TIOCM_CAR;
        return 0;
    }
    return ret;
}

int tcsetattr(int fd, int action, const struct termios *t)
{
    static int (*real_tcsetattr)(int, int, const struct termios *);
    int ret;

    if (!real_tcsetattr)
        real_tcsetattr = (int (*)(int, int, const struct termios *))dlsym(RTLD_NEXT, "tcsetattr");
    ret = real_tcsetattr(fd, action, t);
    if (ret == -1 && errno == EINVAL && is_pty(fd))
        return 0;
    return ret;
}

int tcflush(int fd, int queue)
{
    static int (*real_tcflush)(int, int);

    if (!real_tcflush)
        real_tcflush = (int (*)(int, int))dlsym(RTLD_NEXT, "tcflush");
    if (queue == TCOFLUSH && is_pty(fd))
        return 0;
    return real_tcflush(fd, queue);
}
