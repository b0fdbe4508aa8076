/* Stand-in for kernel32's GetTickCount, the one kernel32 function that the program calls
   (BajoNivel.vb, As UInteger): milliseconds from a monotonic clock, as a 32-bit DWORD.
   Built as libkernel32.so, where Mono looks for "kernel32". */
#include <stdint.h>
#include <time.h>

uint32_t GetTickCount(void)
{
    struct timespec now;

    clock_gettime(CLOCK_MONOTONIC, &now);
    return (uint32_t)((uint64_t)now.tv_sec * 1000 + now.tv_nsec / 1000000);
}
