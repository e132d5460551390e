/* Stand-in shim for the tests and the start script, not part of DorsaLor: loaded into Mono with
 * LD_PRELOAD so that SerialPort.Open works on the pseudo-terminal that leads to the tower
 * stand-in. Mono sets DTR and RTS with TIOCMGET/TIOCMSET, which a pseudo-terminal refuses with
 * ENOTTY; those two are answered as done, everything else goes to the real ioctl. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, void *);
    va_list args;
    va_start(args, request);
    void *arg = va_arg(args, void *);
    va_end(args);
    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, void *))dlsym(RTLD_NEXT, "ioctl");
    int result = real_ioctl(fd, request, arg);
    if (result == -1 && errno == ENOTTY && (request == TIOCMGET || request == TIOCMSET)) {
        if (request == TIOCMGET)
            *(int *)arg = 0;
        return 0;
    }
    return result;
}
