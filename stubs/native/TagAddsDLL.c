/*
 * Stand-in for TagAddsDLL.dll (built to libTagAddsDLL.so, which Mono loads for
 * Lib "TagAddsDLL.dll"): TagAdds adds attachment tags to a structure file, TempInfoSet fills one,
 * TransFile converts a file between UTF-8 and the ANSI code page. 0 = success. The work is done by
 * DllWork.exe (stubs/DllWork/TagAddsDLL.vb), whose exit code is returned.
 */
#include "dllwork.h"

int TagAdds(int count, const char *in, const char *out, int key)
{
    char c[16], k[16];
    const char *args[] = { c, in, out, k };

    snprintf(c, sizeof c, "%d", count);
    snprintf(k, sizeof k, "%d", key);
    return dllwork_run("TagAdds", 4, args);
}

int TempInfoSet(int num, const char *bookName, const char *fileName, const char *kouseiName,
                const char *setFile)
{
    char n[16];
    const char *args[] = { n, bookName, fileName, kouseiName, setFile };

    snprintf(n, sizeof n, "%d", num);
    return dllwork_run("TempInfoSet", 5, args);
}

int TransFile(int mode, const char *in, const char *out)
{
    char m[16];
    const char *args[] = { m, in, out };

    snprintf(m, sizeof m, "%d", mode);
    return dllwork_run("TransFile", 3, args);
}
