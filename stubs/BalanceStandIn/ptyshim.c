/* Stand-in helper, not product code: an LD_PRELOAD shim that lets Mono's SerialPort open a
 * pseudo-terminal (the balance stand-in's pty pair). Mono treats only EINVAL from the modem-line
 * ioctls as "no modem lines"; Linux answers ENOTTY on a pty, so those calls are answered with
 * success here. A pty also ignores data bits and parity, and Mono refuses a port that does not
 * report back what was set, so the line settings last set are reported as they were set; and
 * what a pty has passed on is not taken back by a discarded output buffer.
 * Build: gcc -shared -fPIC -o libptyshim.so ptyshim.c -ldl */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>
#include <termios.h>
#include <string.h>
#include <unistd.h>

#define MAX_FD 1024
static tcflag_t set_cflag[MAX_FD];
static char has_cflag[MAX_FD];

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, ...);
    va_list args;
    void *arg;
    int result;

    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    va_start(args, request);
    arg = va_arg(args, void *);
    va_end(args);

    result = real_ioctl(fd, request, arg);
    if (result < 0 && errno == ENOTTY &&
        (request == TIOCMGET || request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC ||
         request == TIOCGSERIAL || request == TIOCSSERIAL)) {
        if (request == TIOCMGET && arg)
            *(int *)arg = 0;
        errno = 0;
        return 0;
    }
    return result;
}

int tcsetattr(int fd, int actions, const struct termios *t)
{
    static int (*real_tcsetattr)(int, int, const struct termios *);
    int result;

    if (!real_tcsetattr)
        real_tcsetattr = (int (*)(int, int, const struct termios *))dlsym(RTLD_NEXT, "tcsetattr");
    result = real_tcsetattr(fd, actions, t);
    if (result < 0 && errno == EINVAL && ttyname(fd) && strncmp(ttyname(fd), "/dev/pts/", 9) == 0) {
        /* glibc reports the data bits and parity a pty ignored as EINVAL; the rest was set. */
        errno = 0;
        result = 0;
    }
    if (result == 0 && fd >= 0 && fd < MAX_FD) {
        set_cflag[fd] = t->c_cflag;
        has_cflag[fd] = 1;
    }
    return result;
}

int tcgetattr(int fd, struct termios *t)
{
    static int (*real_tcgetattr)(int, struct termios *);
    int result;

    if (!real_tcgetattr)
        real_tcgetattr = (int (*)(int, struct termios *))dlsym(RTLD_NEXT, "tcgetattr");
    result = real_tcgetattr(fd, t);
    if (result == 0 && fd >= 0 && fd < MAX_FD && has_cflag[fd])
        t->c_cflag = set_cflag[fd];
    return result;
}

int close(int fd)
{
    static int (*real_close)(int);

    if (!real_close)
        real_close = (int (*)(int))dlsym(RTLD_NEXT, "close");
    if (fd >= 0 && fd < MAX_FD)
        has_cflag[fd] = 0;
    return real_close(fd);
}

/* Bytes a pty has passed on are on the line already, as they would be on a real port, so
 * discarding the output buffer leaves them to the far end. */
int tcflush(int fd, int queue)
{
    static int (*real_tcflush)(int, int);

    if (!real_tcflush)
        real_tcflush = (int (*)(int, int))dlsym(RTLD_NEXT, "tcflush");
    if (ttyname(fd) && strncmp(ttyname(fd), "/dev/pts/", 9) == 0) {
        if (queue == TCOFLUSH)
            return 0;
        if (queue == TCIOFLUSH)
            queue = TCIFLUSH;
    }
    return real_tcflush(fd, queue);
}
