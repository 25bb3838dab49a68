/* Stand-in for Windows' shell32.dll (also as Shell32): the recycle bin ($SMX_SHELL/Recycle Bin),
 * the Run dialog (ordinal 61, mapped in smx.dll.config), icons and file types. */
#include "shellroot.h"
#include <dirent.h>
#include <unistd.h>
#include <stdint.h>

#pragma pack(push, 1)
typedef struct { int cbSize; int64_t i64Size; int64_t i64NumItems; } SHQUERYRBINFO;
#pragma pack(pop)

/* Counts (or, when empty is set, deletes) what a folder holds; returns the bytes. */
static int64_t walk(const char *dir, int64_t *items, int empty, int top) {
    int64_t bytes = 0; struct dirent *e; struct stat st; char path[4096];
    DIR *d = opendir(dir);
    if (!d) return 0;
    while ((e = readdir(d))) {
        if (!strcmp(e->d_name, ".") || !strcmp(e->d_name, "..")) continue;
        snprintf(path, sizeof path, "%s/%s", dir, e->d_name);
        if (lstat(path, &st)) continue;
        if (top) (*items)++;
        if (S_ISDIR(st.st_mode)) { bytes += walk(path, items, empty, 0); if (empty) rmdir(path); }
        else { bytes += st.st_size; if (empty) unlink(path); }
    }
    closedir(d);
    return bytes;
}

/* The bin lies on the root drive: a query for another drive finds it empty. */
static int holds_bin(const char *root) { return !root || !*root || !strcmp(root, "/") || !strcmp(root, "\\"); }

int SHQueryRecycleBin(const char *root, SHQUERYRBINFO *info) {
    char bin[4096]; int64_t items = 0;
    info->i64Size = holds_bin(root) && shell_folder(10, bin, sizeof bin) ? walk(bin, &items, 0, 1) : 0;
    info->i64NumItems = items;
    return 0;
}
int SHQueryRecycleBinA(const char *root, SHQUERYRBINFO *info) { return SHQueryRecycleBin(root, info); }
int SHQueryRecycleBinW(const char *root, SHQUERYRBINFO *info) { return SHQueryRecycleBin(root, info); }

int SHEmptyRecycleBinA(void *hwnd, const char *root, int flags) {
    char bin[4096]; int64_t items = 0;
    (void)hwnd; (void)flags;
    if (holds_bin(root) && shell_folder(10, bin, sizeof bin)) walk(bin, &items, 1, 1);
    return 0;
}
int SHEmptyRecycleBin(void *hwnd, const char *root, int flags) { return SHEmptyRecycleBinA(hwnd, root, flags); }
long SHUpdateRecycleBinIcon(void) { return 0; }

/* The Windows Run dialog is not rebuilt: the request is printed. */
int SHRunDialog(int owner, int u1, int u2, const char *title, const char *prompt, int flags) {
    (void)u1; (void)u2; (void)prompt;
    fprintf(stderr, "Run dialog: %s (owner %d, flags %d)\n", title ? title : "", owner, flags);
    return 0;
}

/* No icons: the caller keeps the handle in a 32-bit Integer, which can't hold a 64-bit one. */
int ExtractIconEx(const char *file, int index, int *large, int *small, int n) { (void)file; (void)index; (void)large; (void)small; (void)n; return 0; }
int ExtractIconExA(const char *file, int index, int *large, int *small, int n) { return ExtractIconEx(file, index, large, small, n); }
/* No type names. */
long SHGetFileInfoW(const void *path, int attrs, void *info, int size, int flags) { (void)path; (void)attrs; (void)info; (void)size; (void)flags; return 0; }
