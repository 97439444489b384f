/*
 * ptyfix: LD_PRELOAD library that lets Mono's SerialPort open a pseudo-terminal (a socat pty
 * standing in for a COM port). Mono sets DTR/RTS on open with the modem-control ioctls, which a
 * pty answers with ENOTTY. Every ioctl goes to the real one; when TIOCMGET, TIOCMSET, TIOCMBIS or
 * TIOCMBIC fails with ENOTTY it succeeds instead (TIOCMGET reports no lines set).
 * Build: gcc -shared -fPIC -o stubs/ptyfix/libptyfix.so stubs/ptyfix/ptyfix.c -ldl
 * Use:   LD_PRELOAD=/abs/path/libptyfix.so mono ...
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, ...);
    va_list ap;
    void *arg;
    int r;

    va_start(ap, request);
    arg = va_arg(ap, void *);
    va_end(ap);
    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    r = real_ioctl(fd, request, arg);
    if (r == -1 && errno == ENOTTY &&
        (request == TIOCMGET || request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC)) {
        if (request == TIOCMGET && arg)
            *(int *)arg = 0;
        return 0;
    }
    return r;
}
