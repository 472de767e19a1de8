/* Stand-in for Windows CE's coredll.dll, with only the four functions that BattBench's Module1
   declares. The performance counter is the machine's monotonic clock. SystemIdleTimerReset and
   GwesPowerOffSystem stand in for the device: each appends a line naming itself to the file named
   by COREDLL_LOG, else to stderr, and does nothing more. */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <time.h>

int QueryPerformanceFrequency(int64_t *frequency)
{
    *frequency = 1000000000;
    return 1;
}

int QueryPerformanceCounter(int64_t *count)
{
    struct timespec now;
    if (clock_gettime(CLOCK_MONOTONIC, &now) != 0)
        return 0;
    *count = (int64_t)now.tv_sec * 1000000000 + now.tv_nsec;
    return 1;
}

static void log_call(const char *name)
{
    const char *path = getenv("COREDLL_LOG");
    FILE *log = path ? fopen(path, "a") : NULL;
    fprintf(log ? log : stderr, "%s\n", name);
    if (log)
        fclose(log);
}

void SystemIdleTimerReset(void)
{
    log_call("SystemIdleTimerReset");
}

void GwesPowerOffSystem(void)
{
    log_call("GwesPowerOffSystem");
}
