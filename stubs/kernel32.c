/* Stand-in for kernel32, which is not to be had here: the two functions that
   QuickFileRenamer declares from it and calls, built as libkernel32.so for Mono.
   frmAbout.CloseMe waits with Sleep; clsBrowseFF.BFF_Open appends with lstrcatA. */
#include <string.h>
#include <time.h>

void Sleep(unsigned int dwMilliseconds)
{
    struct timespec pause = { dwMilliseconds / 1000, (dwMilliseconds % 1000) * 1000000L };
    nanosleep(&pause, NULL);
}

char *lstrcatA(char *lpString1, const char *lpString2)
{
    return strcat(lpString1, lpString2);
}
