/*
 * Stand-in for the Windows system DLL kernel32, which this machine lacks. It holds only Sleep,
 * which CalbeRo's Form_UpdateDownload calls while a cancelled download winds down.
 * Built into libkernel32.so, the name under which Mono looks for "kernel32".
 */
#include <unistd.h>

void Sleep(int dwMilliseconds)
{
    if (dwMilliseconds > 0)
        usleep((useconds_t)dwMilliseconds * 1000);
}
