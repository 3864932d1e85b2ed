/* Stand-in for a serial port's modem lines (DTR, RTS, CTS ...), for the pty that nullmodem.sh makes.
 * A pty has no such lines: the kernel refuses TIOCMGET, TIOCMSET, TIOCMBIS and TIOCMBIC on it with
 * ENOTTY, and Mono's SerialPort.Open then fails. Loaded with LD_PRELOAD, this keeps the lines' state
 * itself whenever the real ioctl refuses one of those four on a terminal. Built by nullmodem.sh. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>
#include <unistd.h>

static int lines = TIOCM_DSR | TIOCM_CTS | TIOCM_CD;

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real)(int, unsigned long, ...);
    va_list ap;
    va_start(ap, request);
    void *arg = va_arg(ap, void *);
    va_end(ap);
    if (!real)
        real = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    int result = real(fd, request, arg);
    if (result == -1 && errno == ENOTTY && isatty(fd)) {
        int *bits = arg;
        switch (request) {
        case TIOCMGET: *bits = lines; return 0;
        case TIOCMSET: lines = *bits; return 0;
        case TIOCMBIS: lines |= *bits; return 0;
        case TIOCMBIC: lines &= ~*bits; return 0;
        }
    }
    return result;
}
