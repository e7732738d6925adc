/* Stand-in for a serial line on a pseudo-terminal, loaded into Mono by LD_PRELOAD.
   Mono's SerialPort.Open sets DTR and RTS with TIOCMGET and TIOCMSET, which a Linux pty refuses with
   ENOTTY: where the tty refuses them, the modem-line requests are answered here.
   Mono's SerialPort.ReadExisting asks how many bytes wait (FIONREAD), then reads that many, but first
   waits for input even when none waits, where Windows returns "" at once: on such a line, a wait
   without end that follows a FIONREAD answering 0 ends at once, and the read of 0 bytes returns.
   A closed descriptor is no longer such a line. Everything else goes to libc. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <poll.h>
#include <stdarg.h>
#include <sys/ioctl.h>

#define FDS 1024

static int lines;
static char serial[FDS], empty[FDS];

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, ...);
    va_list args;
    va_start(args, request);
    int *arg = va_arg(args, int *);
    va_end(args);
    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    int result = real_ioctl(fd, request, arg);
    if (fd >= 0 && fd < FDS && request == FIONREAD)
        empty[fd] = result == 0 && *arg == 0;
    if (result != -1 || errno != ENOTTY)
        return result;
    switch (request) {
    case TIOCMGET: *arg = lines; break;
    case TIOCMSET: lines = *arg; break;
    case TIOCMBIS: lines |= *arg; break;
    case TIOCMBIC: lines &= ~*arg; break;
    default: return result;
    }
    if (fd >= 0 && fd < FDS)
        serial[fd] = 1;
    return 0;
}

int poll(struct pollfd *fds, nfds_t count, int timeout)
{
    static int (*real_poll)(struct pollfd *, nfds_t, int);
    if (!real_poll)
        real_poll = (int (*)(struct pollfd *, nfds_t, int))dlsym(RTLD_NEXT, "poll");
    int fd = count == 1 ? fds[0].fd : -1;
    if (timeout < 0 && fd >= 0 && fd < FDS && serial[fd] && empty[fd]) {
        empty[fd] = 0;
        fds[0].revents = POLLIN;
        return 1;
    }
    return real_poll(fds, count, timeout);
}

int close(int fd)
{
    static int (*real_close)(int);
    if (!real_close)
        real_close = (int (*)(int))dlsym(RTLD_NEXT, "close");
    if (fd >= 0 && fd < FDS)
        serial[fd] = empty[fd] = 0;
    return real_close(fd);
}
