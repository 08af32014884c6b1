/* Stand-in for the Windows API calls that AFG200 declares (COM.vb, EditorGlobals.vb):
 * winmm.dll timeGetTime and Kernel32 QueryPerformanceCounter / QueryPerformanceFrequency.
 * Built as libwinapi.so and mapped to those names with Mono's <dllmap> in App.config. */
#include <stdint.h>
#include <time.h>

static int64_t now_ns(void)
{
    struct timespec t;
    clock_gettime(CLOCK_MONOTONIC, &t);
    return (int64_t)t.tv_sec * 1000000000 + t.tv_nsec;
}

/* Milliseconds since the machine started, wrapping at 2^32 like the DWORD of Windows. */
uint32_t timeGetTime(void)
{
    return (uint32_t)(now_ns() / 1000000);
}

int16_t QueryPerformanceCounter(int64_t *x)
{
    *x = now_ns();
    return 1;
}

int16_t QueryPerformanceFrequency(int64_t *x)
{
    *x = 1000000000;
    return 1;
}
