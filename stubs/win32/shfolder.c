/* Stand-in for Windows' shfolder.dll: SHGetFolderPath gives the folder of the stand-in shell. */
#include "shellroot.h"

int SHGetFolderPath(void *hwnd, int csidl, void *token, int flags, char *path) {
    (void)hwnd; (void)token; (void)flags;
    if (!shell_folder(csidl, path, 260)) { path[0] = 0; return 0x80070057; /* E_INVALIDARG */ }
    return 0;
}
int SHGetFolderPathA(void *hwnd, int csidl, void *token, int flags, char *path) { return SHGetFolderPath(hwnd, csidl, token, flags, path); }
