/* Stand-in for the handheld's coredll.dll (CoreDll.dll), built as libcoredll.so and
   libCoreDll.so: only the entry points the program's jobs call.
   SipShowIM: the soft keyboard state goes to state/keyboard ("1" shown, "0" hidden).
   KernelIoControl: a soft reset request appends a line to state/softreset.
   GetSystemTime/SetSystemTime: the host's UTC clock plus an offset in seconds kept in
   state/clock; Set stores that offset. The host clock never changes. */
#include <stdint.h>
#include <time.h>
#include "state.h"

typedef struct {
    uint16_t wYear, wMonth, wDayOfWeek, wDay, wHour, wMinute, wSecond, wMilliseconds;
} SYSTEMTIME;

int SipShowIM(int flags)
{
    FILE *f = state_open("keyboard", "w");
    if (f) { fprintf(f, "%d\n", flags); fclose(f); }
    return 1;
}

int KernelIoControl(int code, void *in, int insize, void *out, int outsize, void *returned)
{
    FILE *f = state_open("softreset", "a");
    if (f) { fprintf(f, "KernelIoControl 0x%08X\n", (unsigned)code); fclose(f); }
    return 1;
}

static long clock_offset(void)
{
    long offset = 0;
    FILE *f = state_open("clock", "r");
    if (f) { if (fscanf(f, "%ld", &offset) != 1) offset = 0; fclose(f); }
    return offset;
}

uint32_t GetSystemTime(SYSTEMTIME *st)
{
    struct timespec now;
    struct tm tm;
    clock_gettime(CLOCK_REALTIME, &now);
    time_t t = now.tv_sec + clock_offset();
    gmtime_r(&t, &tm);
    st->wYear = tm.tm_year + 1900;
    st->wMonth = tm.tm_mon + 1;
    st->wDayOfWeek = tm.tm_wday;
    st->wDay = tm.tm_mday;
    st->wHour = tm.tm_hour;
    st->wMinute = tm.tm_min;
    st->wSecond = tm.tm_sec;
    st->wMilliseconds = now.tv_nsec / 1000000;
    return 1;
}

uint32_t SetSystemTime(const SYSTEMTIME *st)
{
    struct tm tm = {0};
    tm.tm_year = st->wYear - 1900;
    tm.tm_mon = st->wMonth - 1;
    tm.tm_mday = st->wDay;
    tm.tm_hour = st->wHour;
    tm.tm_min = st->wMinute;
    tm.tm_sec = st->wSecond;
    FILE *f = state_open("clock", "w");
    if (!f) return 0;
    fprintf(f, "%ld\n", (long)(timegm(&tm) - time(NULL)));
    fclose(f);
    return 1;
}
