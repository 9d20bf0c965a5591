/* Stand-in for the Windows CE system library coredll.dll, built as libcoredll.so beside
   CTR.exe so that Mono's DllImport("coredll.dll") finds it. It is not the real library:
   PlaySound reports the clip it is asked to play on standard error (and appends it to the
   file named by the environment variable COREDLL_SOUND_LOG, when set) and succeeds only
   when the file exists; GetSystemTime and SetSystemTime keep a device clock of the
   program's own (UTC now plus an offset), never touching the machine's clock; there are no
   hardware keys, so RegisterHotKey and UnregisterFunc1 just accept. */
#define _GNU_SOURCE
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>
#include <sys/time.h>
#include <unistd.h>

typedef struct {
    unsigned short wYear, wMonth, wDayOfWeek, wDay, wHour, wMinute, wSecond, wMilliseconds;
} SYSTEMTIME;

static double clock_offset = 0; /* seconds added to the machine's UTC */

int PlaySound(const unsigned short *sound, void *module, int flags)
{
    char path[4096];
    size_t i;
    const char *log = getenv("COREDLL_SOUND_LOG");
    FILE *f;
    (void)module; (void)flags;
    if (sound == NULL) return 0;
    /* The device's PlaySound takes a wide (UTF-16) path; the clips' paths are ASCII. */
    for (i = 0; sound[i] && i < sizeof(path) - 1; i++)
        path[i] = sound[i] == '\\' ? '/' : (char)sound[i];
    path[i] = 0;
    fprintf(stderr, "PlaySound: %s\n", path);
    fflush(stderr);
    if (log != NULL && (f = fopen(log, "a")) != NULL) {
        fprintf(f, "%s\n", path);
        fclose(f);
    }
    return access(path, R_OK) == 0;
}

void GetSystemTime(SYSTEMTIME *st)
{
    struct timeval tv;
    double now;
    time_t secs;
    struct tm tm;
    gettimeofday(&tv, NULL);
    now = tv.tv_sec + tv.tv_usec / 1e6 + clock_offset;
    secs = (time_t)now;
    gmtime_r(&secs, &tm);
    st->wYear = tm.tm_year + 1900;
    st->wMonth = tm.tm_mon + 1;
    st->wDayOfWeek = tm.tm_wday;
    st->wDay = tm.tm_mday;
    st->wHour = tm.tm_hour;
    st->wMinute = tm.tm_min;
    st->wSecond = tm.tm_sec;
    st->wMilliseconds = (unsigned short)((now - secs) * 1000);
}

unsigned int SetSystemTime(const SYSTEMTIME *st)
{
    struct tm tm;
    struct timeval tv;
    time_t t;
    memset(&tm, 0, sizeof(tm));
    tm.tm_year = st->wYear - 1900;
    tm.tm_mon = st->wMonth - 1;
    tm.tm_mday = st->wDay;
    tm.tm_hour = st->wHour;
    tm.tm_min = st->wMinute;
    tm.tm_sec = st->wSecond;
    t = timegm(&tm); /* normalises tm: hour 25 becomes 1 o'clock the next day */
    /* a field out of its range (month 13, hour 25, 31 February) is refused, as Windows does */
    if (st->wYear < 1601 || st->wMilliseconds > 999 || tm.tm_year + 1900 != st->wYear || tm.tm_mon + 1 != st->wMonth ||
        tm.tm_mday != st->wDay || tm.tm_hour != st->wHour || tm.tm_min != st->wMinute || tm.tm_sec != st->wSecond)
        return 0;
    gettimeofday(&tv, NULL);
    clock_offset = (t + st->wMilliseconds / 1000.0) - (tv.tv_sec + tv.tv_usec / 1e6);
    fprintf(stderr, "SetSystemTime: %04d-%02d-%02d %02d:%02d:%02d UTC\n", st->wYear, st->wMonth,
            st->wDay, st->wHour, st->wMinute, st->wSecond);
    return 1;
}

int RegisterHotKey(void *hwnd, int id, int modifiers, int key)
{
    (void)hwnd; (void)id; (void)modifiers; (void)key;
    return 1;
}

int UnregisterFunc1(int modifiers, int key)
{
    (void)modifiers; (void)key;
    return 1;
}
