/* Stand-in for Windows' kernel32.dll: only the function that ExeCOMServer calls. */
#include <stdint.h>
#include <sys/syscall.h>
#include <unistd.h>

uint32_t GetCurrentThreadId(void) { return (uint32_t)syscall(SYS_gettid); }
