/* Stand-in for kernel32's GetTickCount, the one kernel32 function that the program calls
   (BajoNivel.vb, As Long): milliseconds from a monotonic clock, as 64 bits.
   Built as libkernel32.so, where Mono looks for "kernel32". */
#include <stdint.h>
#include <time.h>

int64_t GetTickCount(void)
{
    struct timespec now;

    clock_gettime(CLOCK_MONOTONIC, &now);
    return (int64_t)now.tv_sec * 1000 + now.tv_nsec / 1000000;
}
