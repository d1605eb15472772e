/*
 * Stand-in for a serial port's modem-control lines (DTR, RTS, CTS...), which a pseudo-terminal
 * lacks. Mono's SerialPort.Open always sets DTR through ioctl TIOCMGET/TIOCMSET, and a Linux pty
 * answers those with ENOTTY, so the power supply's line (pws.vb, comms.vb) cannot be opened on a
 * pty. Loaded with LD_PRELOAD, this wraps libc's ioctl: only when a modem-line request fails with
 * ENOTTY does it succeed instead, with no lines set. Every other call goes through unchanged.
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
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
    if (!real_ioctl) real_ioctl = (int (*)(int, unsigned long, void *))dlsym(RTLD_NEXT, "ioctl");
    r = real_ioctl(fd, request, arg);
    if (r == -1 && errno == ENOTTY &&
        (request == TIOCMGET || request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC)) {
        if (request == TIOCMGET) *(int *)arg = 0;
        return 0;
    }
    return r;
}
