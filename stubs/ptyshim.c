/*
 * Stand-in shim for the modem-line ioctls on a pseudo-terminal. Mono's SerialPort.Open
 * sets DTR and RTS with TIOCMBIS/TIOCMBIC and reads the lines with TIOCMGET; a pty
 * refuses these, so opening the controller stand-in's terminal would fail. Loaded with
 * LD_PRELOAD, this answers them for a terminal that refuses them: set and clear succeed,
 * and the read reports CTS, DSR and carrier up. Every other ioctl goes to libc.
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>
#include <unistd.h>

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
    if (ret == -1 && (errno == ENOTTY || errno == EINVAL) && isatty(fd) &&
        (request == TIOCMBIS || request == TIOCMBIC || request == TIOCMGET)) {
        if (request == TIOCMGET)
            *(int *)arg = TIOCM_CTS | TIOCM_DSR | TIOCM_CAR;
        return 0;
    }
    return ret;
}
