/* Stand-in for a serial port's modem lines and line settings, for the stand-in loopback device
 * (serial-loopback.sh), loaded with LD_PRELOAD. A pseudo-terminal has no modem lines: Mono sets
 * DTR and RTS through TIOCMGET/TIOCMSET, which it refuses with ENOTTY, so where the real ioctl
 * fails that way this keeps the lines in a variable and answers as a real port would. A
 * pseudo-terminal also drops parity and data-bit settings, and glibc's tcsetattr, which reads
 * them back, then fails with EINVAL; for a pseudo-terminal that failure is taken as success. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>
#include <string.h>
#include <termios.h>
#include <unistd.h>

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

int tcsetattr(int fd, int actions, const struct termios *settings)
{
    static int (*real_tcsetattr)(int, int, const struct termios *);
    if (!real_tcsetattr)
        real_tcsetattr = (int (*)(int, int, const struct termios *))dlsym(RTLD_NEXT, "tcsetattr");
    int result = real_tcsetattr(fd, actions, settings);
    if (result == -1 && errno == EINVAL) {
        const char *name = ttyname(fd);
        errno = EINVAL;
        if (name && strncmp(name, "/dev/pts/", 9) == 0)
            return 0;
    }
    return result;
}
