/* coredll stand-in: the Windows CE coredll.dll calls the program makes (Program.vb), for Mono on
   Linux. Power requests get a dummy handle; the clock calls read the machine clock plus an
   in-process offset, and setting the time moves only that offset, never the machine clock. */
#include <stdint.h>
#include <time.h>
#include <sys/time.h>

typedef struct { uint16_t wYear, wMonth, wDayOfWeek, wDay, wHour, wMinute, wSecond, wMilliseconds; } SYSTEMTIME;

static int64_t offset_ms;

static int64_t now_ms(void) { struct timeval tv; gettimeofday(&tv, 0); return (int64_t)tv.tv_sec * 1000 + tv.tv_usec / 1000 + offset_ms; }

static void fill(SYSTEMTIME *st, int local)
{
    int64_t ms = now_ms(); time_t t = (time_t)(ms / 1000); struct tm tm;
    if (local) localtime_r(&t, &tm); else gmtime_r(&t, &tm);
    st->wYear = tm.tm_year + 1900; st->wMonth = tm.tm_mon + 1; st->wDayOfWeek = tm.tm_wday; st->wDay = tm.tm_mday;
    st->wHour = tm.tm_hour; st->wMinute = tm.tm_min; st->wSecond = tm.tm_sec; st->wMilliseconds = ms % 1000;
}

static uint32_t set(const SYSTEMTIME *st, int local)
{
    struct tm tm = {0}; time_t t;
    tm.tm_year = st->wYear - 1900; tm.tm_mon = st->wMonth - 1; tm.tm_mday = st->wDay;
    tm.tm_hour = st->wHour; tm.tm_min = st->wMinute; tm.tm_sec = st->wSecond; tm.tm_isdst = -1;
    t = local ? mktime(&tm) : timegm(&tm);
    if (t == (time_t)-1) return 0;
    offset_ms = 0; offset_ms = (int64_t)t * 1000 + st->wMilliseconds - now_ms();
    return 1;
}

void *SetPowerRequirement(const char *dev, int state, int flags, void *sys, int sflags) { return (void *)1; }
int ReleasePowerRequirement(void *h) { return 0; }
uint32_t GetSystemTime(SYSTEMTIME *st) { fill(st, 0); return 1; }
uint32_t GetLocalTime(SYSTEMTIME *st) { fill(st, 1); return 1; }
uint32_t SetSystemTime(const SYSTEMTIME *st) { return set(st, 0); }
uint32_t SetLocalTime(const SYSTEMTIME *st) { return set(st, 1); }
int TouchCalibrate(void) { return 1; }
