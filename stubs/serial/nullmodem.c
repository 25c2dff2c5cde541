/*
 * Null-modem stand-in for serial lines, preloaded (LD_PRELOAD) into the program. A
 * pseudo-terminal has no modem lines, so the modem-line ioctls fail on it; for the port pairs
 * that stubs/serial/start makes, this library answers them instead. Each end keeps the lines it
 * raises (RTS, DTR) in the file $NULLMODEM_DIR/<pts number> (default /tmp/nullmodem), and reads
 * the other end's RTS as CTS and its DTR as DSR (and DCD); <pts number>.peer names the other end.
 * Closing an end drops its lines, as a real port does. Every other call goes to libc unchanged.
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <stdarg.h>
#include <stdio.h>
#include <stdlib.h>
#include <sys/ioctl.h>
#include <unistd.h>

static const char *state_dir(void)
{
    const char *dir = getenv("NULLMODEM_DIR");
    return dir && *dir ? dir : "/tmp/nullmodem";
}

static int read_number(const char *name, int *value)
{
    char path[4096];
    snprintf(path, sizeof path, "%s/%s", state_dir(), name);
    FILE *f = fopen(path, "r");
    if (!f)
        return 0;
    int ok = fscanf(f, "%d", value) == 1;
    fclose(f);
    return ok;
}

/* Writes the lines an end raises through a new file, so that a reader never sees half of it. */
static void write_lines(int end, int lines)
{
    char path[4096], temp[4200];
    snprintf(path, sizeof path, "%s/%d", state_dir(), end);
    snprintf(temp, sizeof temp, "%s.%d", path, (int)getpid());
    FILE *f = fopen(temp, "w");
    if (!f)
        return;
    fprintf(f, "%d\n", lines);
    fclose(f);
    rename(temp, path);
}

/* The pts number of a descriptor that is one end of a pair, or -1. */
static int pair_end(int fd, int *peer)
{
    char link[64], target[256], name[32];
    int end;
    snprintf(link, sizeof link, "/proc/self/fd/%d", fd);
    ssize_t n = readlink(link, target, sizeof target - 1);
    if (n <= 0)
        return -1;
    target[n] = 0;
    if (sscanf(target, "/dev/pts/%d", &end) != 1)
        return -1;
    snprintf(name, sizeof name, "%d.peer", end);
    return read_number(name, peer) ? end : -1;
}

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real)(int, unsigned long, void *);
    va_list args;
    va_start(args, request);
    void *arg = va_arg(args, void *);
    va_end(args);
    int peer, end, own = 0, other = 0;
    char name[32];
    if ((request == TIOCMGET || request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC)
        && (end = pair_end(fd, &peer)) >= 0) {
        snprintf(name, sizeof name, "%d", end);
        read_number(name, &own);
        int *lines = arg;
        if (request == TIOCMGET) {
            snprintf(name, sizeof name, "%d", peer);
            read_number(name, &other);
            *lines = (own & (TIOCM_RTS | TIOCM_DTR)) | (other & TIOCM_RTS ? TIOCM_CTS : 0)
                | (other & TIOCM_DTR ? TIOCM_DSR | TIOCM_CD : 0);
        } else {
            own = request == TIOCMSET ? *lines : request == TIOCMBIS ? own | *lines : own & ~*lines;
            write_lines(end, own & (TIOCM_RTS | TIOCM_DTR));
        }
        return 0;
    }
    if (!real)
        real = (int (*)(int, unsigned long, void *))dlsym(RTLD_NEXT, "ioctl");
    return real(fd, request, arg);
}

int close(int fd)
{
    static int (*real)(int);
    int peer, end = pair_end(fd, &peer);
    if (end >= 0)
        write_lines(end, 0);
    if (!real)
        real = (int (*)(int))dlsym(RTLD_NEXT, "close");
    return real(fd);
}
