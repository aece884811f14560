/* Pty shim for the stand-in logger (see start.sh), loaded into the program with LD_PRELOAD.
 * Mono's SerialPort.Open reads and sets the modem lines (TIOCMGET, TIOCMSET, TIOCMBIS, TIOCMBIC);
 * on a pseudo-terminal Linux answers ENOTTY and Open fails. Here those four succeed (TIOCMGET
 * reports DTR, RTS, CTS, DSR and CD up); every other call goes to the real ioctl unchanged. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>

int ioctl(int fd, unsigned long req, ...)
{
    static int (*real)(int, unsigned long, ...);
    va_list ap;
    va_start(ap, req);
    void *arg = va_arg(ap, void *);
    va_end(ap);
    if (!real)
        real = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    int r = real(fd, req, arg);
    if (r < 0 && errno == ENOTTY && (req == TIOCMGET || req == TIOCMSET || req == TIOCMBIS || req == TIOCMBIC)) {
        if (req == TIOCMGET)
            *(int *)arg = TIOCM_DTR | TIOCM_RTS | TIOCM_CTS | TIOCM_DSR | TIOCM_CD;
        return 0;
    }
    return r;
}
