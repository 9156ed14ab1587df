/*
 * Stand-in for the Windows kernel32.dll functions the project declares (built to libkernel32.so,
 * which Mono loads for Lib "kernel32"). Only the called functions, each working as Windows does.
 * Paths arrive as the code built them: '\' is taken as a separator, as on Windows.
 */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

#include "vbstr.h"

/* ---- INI files: GetPrivateProfileStringA, GetPrivateProfileIntA ---- */

/* Reads the whole file named by a Windows-style path into a NUL-terminated buffer, or NULL. */
static char *ini_load(const char *winpath)
{
    char *path, *buf = NULL, *p;
    FILE *f;
    long n;

    if (winpath == NULL || (path = strdup(winpath)) == NULL)
        return NULL;
    for (p = path; *p; p++)
        if (*p == '\\')
            *p = '/';
    f = fopen(path, "rb");
    free(path);
    if (f == NULL)
        return NULL;
    if (fseek(f, 0, SEEK_END) == 0 && (n = ftell(f)) >= 0 && fseek(f, 0, SEEK_SET) == 0
        && (buf = malloc(n + 1)) != NULL) {
        n = (long)fread(buf, 1, n, f);
        buf[n] = '\0';
    }
    fclose(f);
    return buf;
}

/* Trims blanks at both ends of s in place and returns its new start. */
static char *ini_trim(char *s)
{
    char *e;

    while (*s == ' ' || *s == '\t')
        s++;
    e = s + strlen(s);
    while (e > s && (e[-1] == ' ' || e[-1] == '\t' || e[-1] == '\r'))
        *--e = '\0';
    return s;
}

/* Appends one name to a list of NUL-terminated names ended by an extra NUL. When the list does not
 * fit, Windows cuts the last name, ends the buffer with two NULs and returns size - 2. */
static int ini_list_add(char *out, int size, int *len, const char *name)
{
    int n = (int)strlen(name);

    if (*len + n + 2 > size) {
        n = size - 2 - *len;
        if (n > 0)
            memcpy(out + *len, name, n);
        out[size - 2] = '\0';
        out[size - 1] = '\0';
        *len = size - 2;
        return 0;
    }
    memcpy(out + *len, name, n + 1);
    *len += n + 1;
    out[*len] = '\0';
    return 1;
}

/* Section and key names are matched without regard to case. A NULL section lists the section
 * names; a NULL key lists the key names of the section. A value in matching quotes loses them.
 * A missing file, section or key gives the default (trailing blanks removed). Returns the number
 * of characters copied, not counting the terminating NUL; a value that does not fit is cut to
 * size - 1 characters. */
int GetPrivateProfileStringA(const char *app, const char *key, const char *def, char *out,
                             int size, const char *file)
{
    char *text, *line, *next, *eq, *name, *value, *found = NULL;
    int insect = 0, len = 0, full = 1, n;

    if (out == NULL || size <= 0)
        return 0;
    out[0] = '\0';
    if (size == 1)
        return 0;
    text = ini_load(file);
    if (text != NULL) {
        line = text;
        if ((unsigned char)line[0] == 0xEF && (unsigned char)line[1] == 0xBB && (unsigned char)line[2] == 0xBF)
            line += 3;
        for (; line != NULL && full && found == NULL; line = next) {
            next = strchr(line, '\n');
            if (next != NULL)
                *next++ = '\0';
            line = ini_trim(line);
            if (*line == '\0' || *line == ';')
                continue;
            if (*line == '[') {
                name = line + 1;
                if ((eq = strchr(name, ']')) != NULL)
                    *eq = '\0';
                name = ini_trim(name);
                if (app == NULL)
                    full = ini_list_add(out, size, &len, name);
                insect = app != NULL && strcasecmp(name, app) == 0;
                continue;
            }
            if (!insect)
                continue;
            eq = strchr(line, '=');
            if (eq != NULL)
                *eq = '\0';
            name = ini_trim(line);
            if (key == NULL) {
                full = ini_list_add(out, size, &len, name);
            } else if (eq != NULL && strcasecmp(name, key) == 0) {
                value = ini_trim(eq + 1);
                n = (int)strlen(value);
                if (n >= 2 && (value[0] == '"' || value[0] == '\'') && value[n - 1] == value[0]) {
                    value[n - 1] = '\0';
                    value++;
                }
                found = value;
            }
        }
    }
    if (app == NULL || key == NULL) {
        free(text);
        return len;
    }
    if (found == NULL) {
        n = def == NULL ? 0 : (int)strlen(def);
        while (n > 0 && def[n - 1] == ' ')
            n--;
        if (n > size - 1)
            n = size - 1;
        if (n > 0)
            memcpy(out, def, n);
    } else {
        n = (int)strlen(found);
        if (n > size - 1)
            n = size - 1;
        memcpy(out, found, n);
    }
    out[n] = '\0';
    free(text);
    /* 一括申請処理2 passes a default naming a Japanese folder (see vbstr.h). */
    vbstr_done(def);
    return n;
}

/* The key's value read as a signed decimal number up to its first other character; the default
 * when the key is missing or empty. */
int GetPrivateProfileIntA(const char *app, const char *key, int def, const char *file)
{
    char buf[64];

    if (GetPrivateProfileStringA(app, key, "", buf, sizeof buf, file) == 0)
        return def;
    return (int)strtol(buf, NULL, 10);
}

/* ---- Processes and time (一括申請処理2 waits for the programs it starts with Shell) ---- */

#include <time.h>
#include <unistd.h>

/* 1 while the process runs; 0 once it has ended (gone, or a zombie not yet collected). */
static int k32_running(int pid)
{
    char path[64], buf[512], *p;
    FILE *f;
    size_t n;

    snprintf(path, sizeof path, "/proc/%d/stat", pid);
    f = fopen(path, "r");
    if (f == NULL)
        return 0;
    n = fread(buf, 1, sizeof buf - 1, f);
    fclose(f);
    buf[n] = '\0';
    p = strrchr(buf, ')');
    if (p == NULL || p[1] == '\0')
        return 0;
    return p[2] != 'Z' && p[2] != 'X';
}

static long long k32_ms(void)
{
    struct timespec ts;

    clock_gettime(CLOCK_MONOTONIC, &ts);
    return (long long)ts.tv_sec * 1000 + ts.tv_nsec / 1000000;
}

/* The handle of a running process is its process id; 0 when there is no such process. */
int OpenProcess(int access, int inherit, int pid)
{
    (void)access;
    (void)inherit;
    return pid > 0 && k32_running(pid) ? pid : 0;
}

/* Waits until the process ends (0, WAIT_OBJECT_0) or ms have passed (0x102, WAIT_TIMEOUT);
 * -1 (INFINITE) waits without limit. */
int WaitForSingleObject(int handle, int ms)
{
    long long start = k32_ms();

    while (k32_running(handle)) {
        if (ms != -1 && k32_ms() - start >= (unsigned int)ms)
            return 0x102;
        usleep(10000);
    }
    return 0;
}

int CloseHandle(int handle)
{
    (void)handle;
    return 1;
}

/* Milliseconds counted from the library's first use. */
int GetTickCount(void)
{
    static long long start = -1;
    long long now = k32_ms();

    if (start < 0)
        start = now;
    return (int)(now - start);
}

void Sleep(int ms)
{
    if (ms > 0)
        usleep((useconds_t)ms * 1000);
}
