/* Stand-in for Windows' advapi32.dll (this machine has no Windows): the user-name and registry calls that the
 * suite's jobs make. The user is this machine's login; there is no registry, so every key answers as a key that
 * is not there. */
#define _GNU_SOURCE
#include <pwd.h>
#include <stdint.h>
#include <string.h>
#include <unistd.h>

#define ERROR_FILE_NOT_FOUND 2
#define ERROR_INSUFFICIENT_BUFFER 122

/* The login name; *n holds the buffer's size and comes back as the chars written with the terminator. */
int GetUserNameA(char *buf, uint32_t *n)
{
    struct passwd *pw = getpwuid(geteuid());
    const char *name = pw ? pw->pw_name : "";
    uint32_t need = (uint32_t)strlen(name) + 1;
    if (buf == NULL || *n < need) { *n = need; return 0; }
    memcpy(buf, name, need);
    *n = need;
    return 1;
}

/* The callers keep the key handle in a 32-bit Integer. */
int32_t RegOpenKeyExA(intptr_t key, const char *sub, uint32_t opts, uint32_t sam, int32_t *result)
{
    (void)key; (void)sub; (void)opts; (void)sam;
    if (result) *result = 0;
    return ERROR_FILE_NOT_FOUND;
}

int32_t RegQueryValueExA(intptr_t key, const char *name, intptr_t reserved, uint32_t *type, void *data, uint32_t *size)
{
    (void)key; (void)name; (void)reserved; (void)type; (void)data; (void)size;
    return ERROR_FILE_NOT_FOUND;
}

int32_t RegCloseKey(intptr_t key) { (void)key; return 0; }
