/* Stand-in for Windows' shfolder.dll (this machine has no Windows): SHGetFolderPathA for the special folders
 * that the suite asks for. The Windows folder is the one that the WINDIR setting names (C:\Windows where none is
 * set), as kernel32's stand-in gives it. */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#define CSIDL_WINDOWS 0x24
#define S_OK 0
#define E_INVALIDARG ((int)0x80070057)

int SHGetFolderPathA(intptr_t owner, int folder, intptr_t token, unsigned flags, char *path)
{
    (void)owner; (void)token; (void)flags;
    if ((folder & 0xFF) != CSIDL_WINDOWS)
        return E_INVALIDARG;
    const char *w = getenv("WINDIR");
    if (!w || !*w) w = getenv("windir");
    snprintf(path, 260, "%s", (w && *w) ? w : "C:\\Windows");
    return S_OK;
}
