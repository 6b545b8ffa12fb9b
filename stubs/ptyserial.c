/* Stand-in for a serial port's modem lines and line settings, for the stand-in loopback device
 * (serial-loopback.sh), loaded with LD_PRELOAD. A pseudo-terminal has no modem lines: Mono sets
 * DTR and RTS through TIOCMGET/TIOCMSET, which it refuses with ENOTTY, so where the real ioctl
 * fails that way this keeps the lines in a variable and answers as a real port would. It also
 * drops parity and data bits, which Mono reads back after setting them and then refuses to open,
 * so tcgetattr gives back the c_cflag last set on that descriptor, as a real port keeps it. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>
#include <termios.h>

static int lines;
static tcflag_t cflags[1024];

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
    if (result == 0 && fd >= 0 && fd < 1024)
        cflags[fd] = settings->c_cflag;
    return result;
}

int tcgetattr(int fd, struct termios *settings)
{
    static int (*real_tcgetattr)(int, struct termios *);
    if (!real_tcgetattr)
        real_tcgetattr = (int (*)(int, struct termios *))dlsym(RTLD_NEXT, "tcgetattr");
    int result = real_tcgetattr(fd, settings);
    if (result == 0 && fd >= 0 && fd < 1024 && cflags[fd])
        settings->c_cflag = cflags[fd];
    return result;
}
