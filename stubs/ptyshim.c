/* pty ioctl shim (LD_PRELOAD): Mono's SerialPort sets and reads the modem lines when it opens a
   port, and on kernels >= 5.13 a pty answers TIOCMGET/TIOCMSET/TIOCMBIS/TIOCMBIC with ENOTTY, so
   the open fails. For a terminal that refuses them, this answers those four requests itself. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <unistd.h>
#include <sys/ioctl.h>

static int lines = TIOCM_DTR | TIOCM_RTS | TIOCM_CTS | TIOCM_DSR | TIOCM_CD;

int ioctl(int fd, unsigned long req, ...)
{
    static int (*real)(int, unsigned long, ...);
    va_list ap; void *arg; int r;
    va_start(ap, req); arg = va_arg(ap, void *); va_end(ap);
    if (!real) real = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    r = real(fd, req, arg);
    if (r == -1 && (errno == ENOTTY || errno == EINVAL) && isatty(fd) &&
        (req == TIOCMGET || req == TIOCMSET || req == TIOCMBIS || req == TIOCMBIC)) {
        if (req == TIOCMGET) *(int *)arg = lines;
        else if (req == TIOCMSET) lines = *(int *)arg;
        else if (req == TIOCMBIS) lines |= *(int *)arg;
        else lines &= ~*(int *)arg;
        errno = 0; return 0;
    }
    return r;
}
