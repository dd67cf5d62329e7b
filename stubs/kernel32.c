/* Stand-in for Windows' kernel32: GetShortPathNameA, the one call the program declares.
   Linux has no 8.3 names; the callers pass the result, unquoted, as one command-line
   argument, so it gives the path with slashes for backslashes, in double quotes. */
#include <string.h>

long GetShortPathNameA(const char *longName, char *shortName, int bufsize)
{
    size_t n = strlen(longName), i;
    if (bufsize < (int)n + 3)
        return n + 3;
    shortName[0] = '"';
    for (i = 0; i < n; i++)
        shortName[i + 1] = longName[i] == '\\' ? '/' : longName[i];
    shortName[n + 1] = '"';
    shortName[n + 2] = '\0';
    return n + 2;
}
