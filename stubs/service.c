/* Stand-in for the Windows service program VeeamSchedulerService.exe, a host that is not
 * rebuilt. Built into the program folder under that name, it starts the program
 * (mono VeeamScheduler.exe from its own folder, with the environment it was given) as its child,
 * and ends it when the service is stopped (SIGTERM). */
#include <libgen.h>
#include <limits.h>
#include <signal.h>
#include <stdio.h>
#include <string.h>
#include <sys/wait.h>
#include <unistd.h>

static pid_t child;

static void stop(int sig)
{
    (void)sig;
    if (child > 0)
        kill(child, SIGTERM);
}

int main(void)
{
    char self[PATH_MAX], program[PATH_MAX + 32];
    ssize_t len = readlink("/proc/self/exe", self, sizeof self - 1);
    int status = 0;
    if (len < 0)
        return 1;
    self[len] = 0;
    snprintf(program, sizeof program, "%s/VeeamScheduler.exe", dirname(self));
    signal(SIGTERM, stop);
    child = fork();
    if (child == 0) {
        execlp("mono", "mono", program, (char *)NULL);
        _exit(127);
    }
    if (child < 0)
        return 1;
    while (waitpid(child, &status, 0) < 0)
        ;
    return 0;
}
