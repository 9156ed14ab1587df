/*
 * Stand-in for flmake.dll (built to libflmake.so, which Mono loads for Lib "flmake.dll").
 * fopenck(path): 0 when the file opens for reading, 1 when not ('\' is a separator).
 * crcuts(in, work): removes the carriage returns of in, by way of work; flmake(): writes signT.xml,
 * the 構成情報 of kousei_01.xml in the current folder. Those two are done by DllWork.exe
 * (stubs/DllWork/Flmake.vb), whose exit code they return.
 */
#include "dllwork.h"

int fopenck(const char *path)
{
    char *p, *q;
    FILE *f;

    if (path == NULL || (p = strdup(path)) == NULL)
        return 1;
    for (q = p; *q; q++)
        if (*q == '\\')
            *q = '/';
    f = fopen(p, "rb");
    free(p);
    vbstr_done(path);
    if (f == NULL)
        return 1;
    fclose(f);
    return 0;
}

int crcuts(const char *in, const char *work)
{
    const char *args[] = { in, work };
    return dllwork_run("crcuts", 2, args);
}

int flmake(void)
{
    return dllwork_run("flmake", 0, NULL);
}
