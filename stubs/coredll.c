/* Stand-in for coredll.dll, the Windows CE system library of the phone, which can't be had here.
 * Built as stubs/libcoredll.so; with LD_LIBRARY_PATH=stubs Mono loads it for both DllImport
 * names, "coredll.dll" and "coredll". It only implements the calls the programs make: each
 * appends one line, made from what it was given, to the file named by COREDLL_LOG (stderr when
 * unset), and reports success. Nothing is played and nothing is scheduled. */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>

typedef struct {
    int16_t year, month, day_of_week, day, hour, minute, second, milliseconds;
} SYSTEMTIME;

static FILE *log_open(void)
{
    const char *path = getenv("COREDLL_LOG");
    return path ? fopen(path, "a") : stderr;
}

static void log_close(FILE *f)
{
    if (f != stderr)
        fclose(f);
    else
        fflush(f);
}

int waveOutSetVolume(void *device, uint32_t volume)
{
    FILE *f = log_open();
    (void)device;
    if (f) {
        fprintf(f, "waveOutSetVolume 0x%08X\n", volume);
        log_close(f);
    }
    return 0;
}

int CeRunAppAtTime(const char *app_name, const SYSTEMTIME *time)
{
    FILE *f = log_open();
    if (f) {
        if (time)
            fprintf(f, "CeRunAppAtTime %s %04d-%02d-%02d %02d:%02d:%02d\n", app_name, time->year,
                    time->month, time->day, time->hour, time->minute, time->second);
        else
            fprintf(f, "CeRunAppAtTime %s cleared\n", app_name);
        log_close(f);
    }
    return 1;
}
