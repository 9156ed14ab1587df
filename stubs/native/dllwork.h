/*
 * Shared by the native stand-ins whose work is done in managed code: runs
 * "<folder of this library>/DllWork.exe <function> <arguments...>" under the Mono that runs the
 * program (stubs/DllWork, built beside 2.exe), waits for it and returns its exit code read as a
 * signed byte (so -1, -2, -3 come back as such). -99 when it cannot be run. The string arguments
 * are then released with vbstr_done.
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <limits.h>
#include <spawn.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/wait.h>
#include <unistd.h>

#include "vbstr.h"

extern char **environ;

static int dllwork_spawn(const char *func, int argc, const char **args);

static int dllwork_run(const char *func, int argc, const char **args)
{
    int i, ret = dllwork_spawn(func, argc, args);

    for (i = 0; i < argc; i++)
        vbstr_done(args[i]);
    return ret;
}

static int dllwork_spawn(const char *func, int argc, const char **args)
{
    Dl_info info;
    char mono[PATH_MAX], helper[PATH_MAX + 32], *slash;
    const char *argv[16];
    ssize_t n;
    pid_t pid;
    int i, status;

    if (dladdr((void *)dllwork_spawn, &info) == 0 || info.dli_fname == NULL)
        return -99;
    snprintf(helper, sizeof helper, "%s", info.dli_fname);
    slash = strrchr(helper, '/');
    if (slash == NULL)
        snprintf(helper, sizeof helper, "./DllWork.exe");
    else
        strcpy(slash + 1, "DllWork.exe");
    n = readlink("/proc/self/exe", mono, sizeof mono - 1);
    if (n <= 0)
        return -99;
    mono[n] = '\0';
    argv[0] = mono;
    argv[1] = helper;
    argv[2] = func;
    for (i = 0; i < argc && i < 12; i++)
        argv[3 + i] = args[i] != NULL ? args[i] : "";
    argv[3 + i] = NULL;
    if (posix_spawn(&pid, mono, NULL, NULL, (char *const *)argv, environ) != 0)
        return -99;
    while (waitpid(pid, &status, 0) < 0)
        if (errno != EINTR)
            return -99;
    if (!WIFEXITED(status))
        return -99;
    return (signed char)WEXITSTATUS(status);
}
