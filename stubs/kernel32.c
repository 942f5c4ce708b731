/* Stand-in for GetTickCount of the Windows Kernel32.dll, built as libKernel32.so beside
 * ClipBoardTranslator.exe: milliseconds of a monotonic clock, wrapping as a 32-bit Integer. */
#include <stdint.h>
#include <time.h>

int32_t GetTickCount(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    return (int32_t)(uint32_t)((uint64_t)ts.tv_sec * 1000 + ts.tv_nsec / 1000000);
}
