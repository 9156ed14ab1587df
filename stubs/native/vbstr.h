/*
 * VB passes a Declare's ByVal String as a writable char* and Mono copies it back into the caller's
 * variable afterwards, taking as many bytes as the string had characters: a string holding
 * non-ASCII characters (more bytes than characters in UTF-8) makes that copy throw. A stand-in
 * calls vbstr_done on each such argument once it is done with it: bytes of 0x80 and over become
 * '?', so the copy succeeds (the caller's variable then holds that, as a DLL may write into the
 * string VB hands it). ASCII strings are left as they are.
 */
static void vbstr_done(const char *s)
{
    char *p;

    if (s == NULL)
        return;
    for (p = (char *)s; *p; p++)
        if ((unsigned char)*p >= 0x80)
            *p = '?';
}
