/* Stand-in for the modem-control lines of a real serial port (LD_PRELOAD shim).
 * A pseudo-terminal has no modem lines, so Mono's SerialPort fails on it with
 * "Inappropriate ioctl for device". Where the real ioctl fails for TIOCMGET, TIOCMSET,
 * TIOCMBIS or TIOCMBIC, this keeps DTR and RTS itself and reports DSR set with DTR and
 * CTS set with RTS, as the interface does on the real line.
 * Build: gcc -shared -fPIC -o modemlines.so modemlines.c -ldl */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <stdarg.h>
#include <sys/ioctl.h>

static int lines = 0;

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, void *) = 0;
    va_list args;
    va_start(args, request);
    void *arg = va_arg(args, void *);
    va_end(args);
    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, void *))dlsym(RTLD_NEXT, "ioctl");
    int result = real_ioctl(fd, request, arg);
    if (result == 0 || (request != TIOCMGET && request != TIOCMSET && request != TIOCMBIS && request != TIOCMBIC))
        return result;
    int *bits = (int *)arg;
    if (request == TIOCMGET)
        *bits = lines | ((lines & TIOCM_DTR) ? TIOCM_DSR : 0) | ((lines & TIOCM_RTS) ? TIOCM_CTS : 0);
    else if (request == TIOCMSET)
        lines = *bits & (TIOCM_DTR | TIOCM_RTS);
    else if (request == TIOCMBIS)
        lines |= *bits & (TIOCM_DTR | TIOCM_RTS);
    else
        lines &= ~(*bits & (TIOCM_DTR | TIOCM_RTS));
    return 0;
}
