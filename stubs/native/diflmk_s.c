/*
 * Stand-in for diflmk_s.dll (built to libdiflmk_s.so, which Mono loads for Lib "diflmk_s.dll"). diflmk_s(), in the
 * current folder: from WKdata\ssig.xml and WKdata\Xlink.txt writes WKdata\dig.txt (the signed
 * information, with the digests of the 構成情報 and the files Xlink.txt names) and WKdata\shou.txt (the
 * certificate). 0 ok; 1 link file bad, 2 signature data cannot open, 3 signature data bad, 4 a file
 * the link file names has no digest there. The work is done by DllWork.exe (stubs/DllWork/Diflmk.vb).
 */
#include "dllwork.h"

int diflmk_s(void)
{
    return dllwork_run("diflmk_s", 0, NULL);
}
