/*
 * Stand-in of a serial port's modem lines on a pseudo-terminal (preloaded with LD_PRELOAD).
 * The ESC/POS printer of clsBemaESCPOS is reached here through a pty pair made with socat, whose
 * other end is written to a file. Mono's SerialPort sets and reads the modem lines (DTR, RTS...)
 * when it opens a port, with the ioctls TIOCMGET/TIOCMSET/TIOCMBIS/TIOCMBIC, which a pty refuses
 * with ENOTTY ("Inappropriate ioctl for device"). This library answers those four requests on a
 * terminal that refuses them, keeping the lines of each descriptor, and passes every other call on.
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>
#include <unistd.h>

#define MAX_FD 1024

static int g_aiLinhas[MAX_FD];

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, ...);
    va_list ap;
    void *arg;
    int ret;

    va_start(ap, request);
    arg = va_arg(ap, void *);
    va_end(ap);

    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    ret = real_ioctl(fd, request, arg);

    if (ret == -1 && errno == ENOTTY && fd >= 0 && fd < MAX_FD && arg != NULL && isatty(fd)) {
        int *piLinhas = (int *)arg;
        switch (request) {
        case TIOCMGET: *piLinhas = g_aiLinhas[fd]; break;
        case TIOCMSET: g_aiLinhas[fd] = *piLinhas; break;
        case TIOCMBIS: g_aiLinhas[fd] |= *piLinhas; break;
        case TIOCMBIC: g_aiLinhas[fd] &= ~*piLinhas; break;
        default: errno = ENOTTY; return -1;
        }
        return 0;
    }
    return ret;
}
