/* Stand-in for GetLongPathNameA of Windows' kernel32, which Mono cannot load on Linux. Paths here
   have no short form, so the path is handed back as given. Built as libkernel32.so beside each
   program by kernel32.targets, where Mono finds it for the programs' Declare of "kernel32". */
#include <string.h>

int GetLongPathNameA(const char *shortPath, char *longPath, int size)
{
    int n = (int)strlen(shortPath);
    if (n >= size)
        return n + 1;
    memcpy(longPath, shortPath, n + 1);
    return n;
}
