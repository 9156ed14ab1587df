/*
 * Stand-in for winmm.dll's timeGetTime (built to libwinmm.so, which Mono loads for
 * Lib "winmm.dll"): a millisecond counter, here counted from the library's first use so that it
 * stays far from the sign bit the caller tests.
 */
#include <time.h>

static long long winmm_ms(void)
{
    struct timespec ts;

    clock_gettime(CLOCK_MONOTONIC, &ts);
    return (long long)ts.tv_sec * 1000 + ts.tv_nsec / 1000000;
}

int timeGetTime(void)
{
    static long long start = -1;
    long long now = winmm_ms();

    if (start < 0)
        start = now;
    return (int)(now - start);
}
