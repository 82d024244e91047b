/*
 * Stand-in for the modem lines of a serial port, for running the setting tool on a pseudo-terminal
 * (see README). Preloaded with LD_PRELOAD. Mono's SerialPort.Open reads and sets the DTR and RTS
 * lines with ioctl TIOCMGET and TIOCMSET, which a pseudo-terminal refuses ("Inappropriate ioctl
 * for device"). Where the real call fails, these modem-line requests succeed with no line set;
 * every other call, and every call that works, passes through unchanged.
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <stdarg.h>
#include <sys/ioctl.h>

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real)(int, unsigned long, ...);
    va_list args;
    void *arg;
    int result;

    va_start(args, request);
    arg = va_arg(args, void *);
    va_end(args);
    if (!real)
        real = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    result = real(fd, request, arg);
    if (result < 0 && (request == TIOCMGET || request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC)) {
        if (request == TIOCMGET)
            *(int *)arg = 0;
        return 0;
    }
    return result;
}
