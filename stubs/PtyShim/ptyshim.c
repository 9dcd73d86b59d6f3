/* Stand-in part for the USB serial adapter: an LD_PRELOAD shim that lets Mono's SerialPort open a
 * pseudo-terminal. Mono sets DTR/RTS through the TIOCM* ioctls, which a pty refuses (ENOTTY), so
 * Open fails. This shim passes every ioctl on; when a TIOCM* call fails on a terminal, it succeeds
 * instead, and TIOCMGET reports the modem lines as set. A real serial device is not affected.
 * Built by build.sh: gcc -shared -fPIC -o ptyshim.so ptyshim.c -ldl; used as LD_PRELOAD=ptyshim.so. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>
#include <unistd.h>

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, void *);
    va_list ap;
    va_start(ap, request);
    void *arg = va_arg(ap, void *);
    va_end(ap);
    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, void *))dlsym(RTLD_NEXT, "ioctl");
    int result = real_ioctl(fd, request, arg);
    int modem = request == TIOCMGET || request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC;
    if (result == -1 && modem && (errno == ENOTTY || errno == EINVAL) && isatty(fd)) {
        if (request == TIOCMGET)
            *(int *)arg = TIOCM_DTR | TIOCM_RTS | TIOCM_CTS | TIOCM_DSR | TIOCM_CAR;
        errno = 0;
        return 0;
    }
    return result;
}
