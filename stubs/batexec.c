/* Stand-in for Windows' way of starting a batch file. Loaded with LD_PRELOAD, it tells Mono that
 * a *.bat may be run (access with X_OK) and turns the execve of a *.bat into a call of the
 * cmd.exe stand-in, found on PATH, with the file: "cmd.exe /c <file> [arguments]". */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <unistd.h>

static int is_batch_file(const char *path)
{
    size_t len = path ? strlen(path) : 0;
    return len > 4 && strcasecmp(path + len - 4, ".bat") == 0;
}

int access(const char *path, int mode)
{
    static int (*real_access)(const char *, int);
    if (!real_access)
        real_access = (int (*)(const char *, int))dlsym(RTLD_NEXT, "access");
    if (is_batch_file(path) && (mode & X_OK))
        return real_access(path, F_OK);
    return real_access(path, mode);
}

int execve(const char *path, char *const argv[], char *const envp[])
{
    static int (*real_execve)(const char *, char *const[], char *const[]);
    if (!real_execve)
        real_execve = (int (*)(const char *, char *const[], char *const[]))dlsym(RTLD_NEXT, "execve");
    if (is_batch_file(path)) {
        int argc = 0, i;
        char **args;
        while (argv[argc])
            argc++;
        args = calloc((size_t)argc + 3, sizeof *args);
        args[0] = "cmd.exe";
        args[1] = "/c";
        args[2] = (char *)path;
        for (i = 1; i < argc; i++)
            args[i + 2] = argv[i];
        return execvpe("cmd.exe", args, envp);
    }
    return real_execve(path, argv, envp);
}
