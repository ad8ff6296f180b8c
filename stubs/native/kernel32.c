/* Stand-in for kernel32.dll's GetShortPathName: Linux has no 8.3 names, so an existing file's
 * path comes back unchanged and a missing one fails (returns 0). */
#include <string.h>
#include <unistd.h>

unsigned int GetShortPathNameA(const char *longPath, char *shortPath, unsigned int size)
{
    size_t len;
    if (!longPath || access(longPath, F_OK) != 0)
        return 0;
    len = strlen(longPath);
    if (len + 1 > size)
        return (unsigned int)(len + 1);
    memcpy(shortPath, longPath, len + 1);
    return (unsigned int)len;
}
