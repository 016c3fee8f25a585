/*
 * Stand-in for the modem lines (DTR, RTS, CTS, DCD, DSR) of a serial port, for a program that
 * opens a pseudo-terminal as its serial port. A pseudo-terminal has no modem lines: the
 * TIOCMGET/TIOCMSET/TIOCMBIS/TIOCMBIC calls that SerialPort.Open, DtrEnable, CtsHolding and
 * CDHolding make fail there with ENOTTY. Loaded into the program with LD_PRELOAD, this answers
 * those calls on a terminal as a connected line does: every line up, setting one succeeds.
 * Every other call, and these calls on a real serial port, go to the C library unchanged.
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
    int rc;

    va_start(ap, request);
    arg = va_arg(ap, void *);
    va_end(ap);
    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    rc = real_ioctl(fd, request, arg);
    if (rc == -1 && errno == ENOTTY && isatty(fd)) {
        switch (request) {
        case TIOCMGET:
            *(int *)arg = TIOCM_DTR | TIOCM_RTS | TIOCM_CTS | TIOCM_CAR | TIOCM_DSR;
            return 0;
        case TIOCMSET:
        case TIOCMBIS:
        case TIOCMBIC:
            return 0;
        }
    }
    return rc;
}
