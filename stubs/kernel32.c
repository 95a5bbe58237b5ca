/* Stand-in for Windows' kernel32.dll: only Sleep(milliseconds), which Module1.vb declares.
   Built into libkernel32.so beside the program, where Mono finds it. */
#include <unistd.h>

void Sleep(unsigned int milliseconds)
{
    usleep(milliseconds * 1000);
}
