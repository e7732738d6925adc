/* Stand-in for Windows' kernel32, which this machine lacks: only Sleep, the one call Form1 declares.
   Built into libkernel32.so, where Mono looks for "kernel32". Sleep takes a DWORD. */
#include <time.h>

void Sleep(unsigned int ms)
{
    struct timespec t = { ms / 1000, (ms % 1000) * 1000000L };
    nanosleep(&t, NULL);
}
