/* Stand-in for the Windows shell's folders: each lies under the stand-in shell root, $SMX_SHELL
 * (set by stubs/run), or ~/.smx-shell when that is not set. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>

static const char *folder_names[] = {
    "Desktop", "Internet", "Programs", "Control Panel", "Printers", "My Documents", "Favorites", "Startup",
    "Recent", "SendTo", "Recycle Bin", "Start Menu", "My Documents", "My Music", "My Videos", "",
    "Desktop", "My Computer", "Network", "NetHood", "Fonts", "Templates", "Common Start Menu", "Common Programs",
    "Common Startup", "Common Desktop", "Application Data", "PrintHood", "Local Application Data", "AltStartup", "Common AltStartup", "Common Favorites",
    "Temporary Internet Files", "Cookies", "History", "Common Application Data", "Windows", "System32", "Program Files", "My Pictures",
    "Profile", "SystemX86", "Program Files (x86)", "Common Files", "Common Files (x86)", "Common Templates", "Common Documents", "Common Administrative Tools",
    "Administrative Tools", "Network Connections", "", "", "", "Common Music", "Common Pictures", "Common Video",
    "Resources", "Localized Resources", "OEM Links", "CD Burning", "", "Computers Near Me"
};

static void mkdirs(const char *path) {
    char tmp[4096];
    snprintf(tmp, sizeof tmp, "%s", path);
    for (char *p = tmp + 1; *p; p++) if (*p == '/') { *p = 0; mkdir(tmp, 0755); *p = '/'; }
    mkdir(tmp, 0755);
}

/* The folder of a CSIDL, created when missing; 0 when the CSIDL has none. */
static int shell_folder(int csidl, char *out, size_t n) {
    const char *root = getenv("SMX_SHELL"), *home = getenv("HOME");
    char def[4096];
    csidl &= 0xFF;
    if (csidl < 0 || csidl >= (int)(sizeof folder_names / sizeof *folder_names) || !*folder_names[csidl]) return 0;
    if (!root || !*root) { snprintf(def, sizeof def, "%s/.smx-shell", home ? home : "/tmp"); root = def; }
    snprintf(out, n, "%s/%s", root, folder_names[csidl]);
    mkdirs(out);
    return 1;
}
