/* Part of the GPS module stand-in: a pty has no modem lines, so Mono's SerialPort.Open fails on it
 * ("Inappropriate ioctl for device") when it sets DTR and RTS. Loaded with LD_PRELOAD, this keeps
 * the modem-line ioctls that a pty refuses in memory, as a serial line with its lines would. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>

static int lines = TIOCM_DTR | TIOCM_RTS | TIOCM_CTS | TIOCM_DSR | TIOCM_CD;

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, ...);
    va_list ap;
    va_start(ap, request);
    void *arg = va_arg(ap, void *);
    va_end(ap);
    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    int result = real_ioctl(fd, request, arg);
    if (result == -1 && errno == ENOTTY &&
        (request == TIOCMGET || request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC)) {
        int *value = (int *)arg;
        if (request == TIOCMGET) *value = lines;
        else if (request == TIOCMSET) lines = *value;
        else if (request == TIOCMBIS) lines |= *value;
        else lines &= ~*value;
        return 0;
    }
    return result;
}
