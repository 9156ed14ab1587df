/*
 * Stand-in for zip32s.dll (built to libzip32s.so, which Mono loads for Lib "zip32s.dll"):
 * Zip32s(folder, zipName) adds the folder, under its own name, to the ZIP archive zipName
 * (made when missing). 0 ok; -1 other failure, -2 bad parameter or no folder, -3 the archive
 * cannot be opened. The work is done by DllWork.exe (stubs/DllWork/Zip32s.vb).
 */
#include "dllwork.h"

int Zip32s(const char *folder, const char *zipName)
{
    const char *args[] = { folder, zipName };
    return dllwork_run("Zip32s", 2, args);
}
