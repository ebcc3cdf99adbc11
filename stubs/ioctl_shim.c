/* Part of the TIU stand-in: lets Mono's SerialPort work on a pseudo-terminal. Loaded with
   LD_PRELOAD, it
   - answers the modem-line requests (RTS/DTR), which a pty refuses, with success;
   - lets ReadExisting return at once when nothing is waiting: Mono asks FIONREAD, then polls
     for its zero-byte read until the read timeout, so a poll that follows an empty FIONREAD on
     the same descriptor is answered "readable" and the zero-byte read returns. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <poll.h>
#include <stdarg.h>
#include <sys/ioctl.h>

static int empty_fd = -1;

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, void *);
    va_list args;
    void *arg;
    int result;

    va_start(args, request);
    arg = va_arg(args, void *);
    va_end(args);
    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, void *))dlsym(RTLD_NEXT, "ioctl");
    result = real_ioctl(fd, request, arg);
    if (request == FIONREAD)
        empty_fd = (result == 0 && *(int *)arg == 0) ? fd : -1;
    if (result < 0 && (errno == ENOTTY || errno == EINVAL) &&
        (request == TIOCMBIS || request == TIOCMBIC || request == TIOCMGET || request == TIOCMSET)) {
        if (request == TIOCMGET)
            *(int *)arg = TIOCM_CTS | TIOCM_DSR | TIOCM_CD;
        return 0;
    }
    return result;
}

int poll(struct pollfd *fds, nfds_t nfds, int timeout)
{
    static int (*real_poll)(struct pollfd *, nfds_t, int);

    if (!real_poll)
        real_poll = (int (*)(struct pollfd *, nfds_t, int))dlsym(RTLD_NEXT, "poll");
    if (nfds == 1 && fds[0].fd == empty_fd) {
        empty_fd = -1;
        fds[0].revents = fds[0].events & POLLIN;
        return 1;
    }
    return real_poll(fds, nfds, timeout);
}
