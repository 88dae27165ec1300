/* Stand-in for a serial port's modem lines on a pseudo-terminal: a preload library for Mono's
   SerialPort. A pty has no DTR, RTS or CTS, so it refuses TIOCMGET and TIOCMSET ("Inappropriate
   ioctl for device") and SerialPort.Open fails. Here those two succeed on such a descriptor:
   TIOCMGET answers that no line is set, and TIOCMSET changes nothing. All else goes to the real
   ioctl. Built by stubs/device and loaded with LD_PRELOAD. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, ...);
    va_list args;
    void *arg;
    int result;

    va_start(args, request);
    arg = va_arg(args, void *);
    va_end(args);
    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    result = real_ioctl(fd, request, arg);
    if (result == -1 && errno == ENOTTY && (request == TIOCMGET || request == TIOCMSET)) {
        if (request == TIOCMGET)
            *(int *)arg = 0;
        result = 0;
    }
    return result;
}
