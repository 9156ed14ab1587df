/*
 * Stand-in for xmlmk.dll (built to libxmlmk.so, which Mono loads for Lib "xmlmk.dll"). xmlmk(), in the
 * current folder: writes WKdata\kousei.xml, the structure file with its signature(s) made of
 * WKdata\dig.txt, shou_n.txt and sigdt_n.txt in Dssig.xml's form. 0 ok; 1 structure file, 2 digest
 * file, 3 certificate file, 4 signature value file cannot be read, 5 the output cannot be written.
 * The work is done by DllWork.exe (stubs/DllWork/Xmlmk.vb).
 */
#include "dllwork.h"

int xmlmk(void)
{
    return dllwork_run("xmlmk", 0, NULL);
}
