/* Stands in for kernel32.dll (Windows base services) under Mono, on the C library. Strings are
   Mono's ANSI, i.e. UTF-8. */
#include <stdlib.h>
#include <time.h>

/* Sets (or, with a null value, removes) a variable of this process's environment; nonzero on success. */
int SetEnvironmentVariableA(const char *lpName, const char *lpValue)
{
    if (lpName == NULL || *lpName == '\0') return 0;
    return (lpValue ? setenv(lpName, lpValue, 1) : unsetenv(lpName)) == 0;
}

/* Milliseconds since the system started, wrapping at 2^32. */
unsigned GetTickCount(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    return (unsigned)((unsigned long long)ts.tv_sec * 1000u + (unsigned long long)ts.tv_nsec / 1000000u);
}
