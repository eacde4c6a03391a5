/* Stand-in for the modem lines a real serial port has: an LD_PRELOAD shim so that Mono 6.8's
   SerialPort can open a socat pty. A pty has no modem lines, so TIOCMGET/TIOCMSET/TIOCMBIS/TIOCMBIC
   fail with ENOTTY and SerialPort.Open (which always sets RTS) throws "Inappropriate ioctl for
   device". Where the real call fails with ENOTTY, pretend the lines exist.
   Build: gcc -shared -fPIC -O2 -o ptyshim.so ptyshim.c -ldl
   Use:   LD_PRELOAD=$PWD/ptyshim.so mono ObnoRex.exe */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>
static int lines;
int ioctl(int fd, unsigned long req, ...) {
    static int (*real)(int, unsigned long, void *);
    va_list ap; va_start(ap, req); void *arg = va_arg(ap, void *); va_end(ap);
    if (!real) real = (int (*)(int, unsigned long, void *))dlsym(RTLD_NEXT, "ioctl");
    int r = real(fd, req, arg);
    if (r == -1 && errno == ENOTTY && arg) {
        if (req == TIOCMGET) { *(int *)arg = lines; return 0; }
        if (req == TIOCMSET) { lines = *(int *)arg; return 0; }
        if (req == TIOCMBIS) { lines |= *(int *)arg; return 0; }
        if (req == TIOCMBIC) { lines &= ~*(int *)arg; return 0; }
    }
    return r;
}
