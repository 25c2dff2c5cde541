/*
 * Stand-in for the shell's "open this URL" step, preloaded (LD_PRELOAD) into Mono.
 * Mono 6.8's Process.Start of a URL finds xdg-open but then returns failure without running it.
 * Before that, it looks for the URL as a program in the current folder; this library lets that
 * look-up succeed for paths that hold "://", and runs xdg-open with the URL instead of the
 * program. Every other path goes to libc unchanged.
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <string.h>
#include <sys/stat.h>
#include <unistd.h>

int access(const char *path, int mode)
{
    static int (*real)(const char *, int);
    if (strstr(path, "://"))
        return 0;
    if (!real)
        real = (int (*)(const char *, int))dlsym(RTLD_NEXT, "access");
    return real(path, mode);
}

int stat(const char *path, struct stat *buf)
{
    static int (*real)(const char *, struct stat *);
    if (strstr(path, "://")) {
        memset(buf, 0, sizeof *buf);
        buf->st_mode = S_IFREG | 0755;
        return 0;
    }
    if (!real)
        real = (int (*)(const char *, struct stat *))dlsym(RTLD_NEXT, "stat");
    return real(path, buf);
}

int execve(const char *path, char *const argv[], char *const envp[])
{
    static int (*real)(const char *, char *const[], char *const[]);
    const char *scheme = strstr(path, "://");
    if (scheme) {
        while (scheme > path && scheme[-1] != '/')
            scheme--;
        char *const open[] = { "xdg-open", (char *)scheme, NULL };
        return execvpe("xdg-open", open, envp);
    }
    if (!real)
        real = (int (*)(const char *, char *const[], char *const[]))dlsym(RTLD_NEXT, "execve");
    return real(path, argv, envp);
}
