/* Stand-in for a serial line's modem-control wires (DTR, RTS, CTS, DSR...).
 * A pseudo-terminal has none, so it refuses the TIOCMGET/TIOCMSET/TIOCMBIS/TIOCMBIC
 * ioctl calls that Mono's SerialPort makes when it opens a port. Loaded with LD_PRELOAD,
 * this answers those calls with success (no lines set) when the real call fails. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <stdarg.h>
#include <sys/ioctl.h>

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, void *);
    va_list ap;
    void *arg;
    int r;

    va_start(ap, request);
    arg = va_arg(ap, void *);
    va_end(ap);
    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, void *))dlsym(RTLD_NEXT, "ioctl");
    r = real_ioctl(fd, request, arg);
    if (r == -1 && (request == TIOCMGET || request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC)) {
        if (request == TIOCMGET && arg)
            *(int *)arg = 0;
        return 0;
    }
    return r;
}
