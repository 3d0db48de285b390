/* Stand-in for QPRO32.DLL, the VB string-routine library that 010's report designer calls (this machine can't have
 * it): InCount, the number of times Search occurs in Source, counted without overlap. */
#include <string.h>

int InCount(const char *source, const char *search)
{
    int n = 0;
    size_t len;
    if (source == 0 || search == 0)
        return 0;
    len = strlen(search);
    if (len == 0)
        return 0;
    for (const char *p = strstr(source, search); p != 0; p = strstr(p + len, search))
        n++;
    return n;
}
