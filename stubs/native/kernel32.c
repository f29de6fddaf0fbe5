/* Stand-in for kernel32.dll GetTickCount: milliseconds since boot (it wraps like the Windows one). */
#include <time.h>

unsigned int GetTickCount(void)
{
    struct timespec t;
    clock_gettime(CLOCK_MONOTONIC, &t);
    return (unsigned int)(t.tv_sec * 1000ULL + t.tv_nsec / 1000000);
}
