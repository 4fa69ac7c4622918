/* Stand-in for serial hardware: an LD_PRELOAD library that gives a pseudo-terminal the modem
 * lines that Mono's SerialPort asks for. A pty has no RTS/DTR/CTS/DSR/DCD, so the TIOCM* ioctls
 * fail there; this keeps the output lines per descriptor and answers them null-modem style:
 * CTS follows RTS, DSR and DCD follow DTR. Every other call goes to the C library. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>
#include <termios.h>

#define MAXFD 1024
static int lines[MAXFD];

static int emulate(int fd, unsigned long request, int *arg)
{
    int out = lines[fd] & (TIOCM_RTS | TIOCM_DTR);
    switch (request) {
    case TIOCMGET:
        *arg = out | ((out & TIOCM_RTS) ? TIOCM_CTS : 0) | ((out & TIOCM_DTR) ? (TIOCM_DSR | TIOCM_CAR) : 0);
        return 0;
    case TIOCMSET: lines[fd] = *arg; return 0;
    case TIOCMBIS: lines[fd] |= *arg; return 0;
    case TIOCMBIC: lines[fd] &= ~*arg; return 0;
    }
    return -1;
}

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
    if (rc == -1 && (errno == ENOTTY || errno == EINVAL) && fd >= 0 && fd < MAXFD &&
        (request == TIOCMGET || request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC)) {
        errno = 0;
        return emulate(fd, request, (int *)arg);
    }
    return rc;
}
