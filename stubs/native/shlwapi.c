/*
 * Stand-in for shlwapi.dll's PathFileExistsA (built to libshlwapi.so, which Mono loads for
 * Lib "shlwapi"): non-zero when the file or folder exists. '\' is a separator, as on Windows.
 */
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>

#include "vbstr.h"

int PathFileExistsA(const char *path)
{
    struct stat st;
    char *p, *q;
    int found;

    if (path == NULL || *path == '\0' || (p = strdup(path)) == NULL)
        return 0;
    for (q = p; *q; q++)
        if (*q == '\\')
            *q = '/';
    found = stat(p, &st) == 0;
    free(p);
    vbstr_done(path);
    return found;
}
