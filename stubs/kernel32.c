/* Stand-in for Windows' kernel32 Sleep, which INIT1.vb declares: Mono loads libkernel32.so
   from the exe's folder. */
#include <unistd.h>
void Sleep(int ms) { usleep(ms * 1000); }
