/* Stand-in for a serial port's modem lines, for the stand-in loopback device (serial-loopback.sh).
 * Mono's SerialPort sets DTR and RTS through TIOCMGET/TIOCMSET, which a pseudo-terminal refuses
 * with ENOTTY. Loaded with LD_PRELOAD, this wraps ioctl: where the real call fails that way for a
 * modem-line request, it keeps the lines in a variable and answers as a real port would. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>

static int lines;

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, void *);
    va_list ap;
    va_start(ap, request);
    int *arg = va_arg(ap, int *);
    va_end(ap);
    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, void *))dlsym(RTLD_NEXT, "ioctl");
    int result = real_ioctl(fd, request, arg);
    if (result != -1 || errno != ENOTTY)
        return result;
    switch (request) {
    case TIOCMGET: *arg = lines; return 0;
    case TIOCMSET: lines = *arg; return 0;
    case TIOCMBIS: lines |= *arg; return 0;
    case TIOCMBIC: lines &= ~*arg; return 0;
    }
    return result;
}
