/*
 * Stand-in for xmlmk_s.dll (built to libxmlmk_s.so, which Mono loads for Lib "xmlmk_s.dll"). xmlmk_s(), in the
 * current folder: writes WKdata\kousei.xml, the structure file with its signature(s) made of
 * WKdata\dig.txt, shou_n.txt and sigdt_n.txt in Dssig.xml's form. 0 ok; 1 structure file, 2 digest
 * file, 3 certificate file, 4 signature value file cannot be read, 5 the output cannot be written.
 * The work is done by DllWork.exe (stubs/DllWork/Xmlmk.vb).
 */
#include "dllwork.h"

int xmlmk_s(void)
{
    return dllwork_run("xmlmk_s", 0, NULL);
}
