/* STAND-IN for the Windows DLL functions that the program declares, for Mono on Linux.
 * Built as libshell32.so, with libkernel32.so beside it: Mono finds "shell32" and "kernel32"
 * under those names on LD_LIBRARY_PATH, while "kernel32.dll", which Mono maps to its own
 * internal table, is found when the library is loaded with LD_PRELOAD (see ../README.md). */
#include <string.h>
#include <time.h>
#include <unistd.h>

/* kernel32: TIME_ZONE_INFORMATION (172 bytes); only the bias of the local zone is filled,
 * in minutes west of UTC, as Windows gives it. */
unsigned int GetTimeZoneInformation(void *info)
{
    time_t now = time(NULL);
    struct tm local;
    int bias;

    localtime_r(&now, &local);
    tzset();
    bias = (int)(timezone / 60);
    memset(info, 0, 172);
    memcpy(info, &bias, sizeof bias);
    return local.tm_isdst > 0 ? 2 : 1;
}

/* kernel32: blocks the calling thread. */
void Sleep(int milliseconds)
{
    usleep((useconds_t)milliseconds * 1000);
}

/* shell32: the program's own NotifyIcon shows the tray icon; this only answers done. */
int Shell_NotifyIconA(int message, void *data)
{
    (void)message;
    (void)data;
    return 1;
}
