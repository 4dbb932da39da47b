/* pty ioctl shim (LD_PRELOAD): Mono's SerialPort sets and reads the modem lines when it opens a
   port, and on kernels >= 5.13 a pty answers TIOCMGET/TIOCMSET/TIOCMBIS/TIOCMBIC with ENOTTY, so
   the open fails. For a terminal that refuses them, this answers those four requests itself.
   It also keeps a pty's written output when the program discards unsent output (DiscardOutBuffer
   before each query): on a serial line those bytes would long since have gone out, on a pty they
   can still wait for the far end's reader, and a command written just before a query was lost. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <string.h>
#include <termios.h>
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

int tcflush(int fd, int queue)
{
    static int (*real)(int, int);
    const char *name = ttyname(fd);
    if (!real) real = (int (*)(int, int))dlsym(RTLD_NEXT, "tcflush");
    if (queue == TCOFLUSH && name && strncmp(name, "/dev/pts/", 9) == 0) return 0;
    return real(fd, queue);
}
