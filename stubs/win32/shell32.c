/* Stand-in for Windows' shell32.dll (also as Shell32): the recycle bin ($SMX_SHELL/Recycle Bin),
 * the Run dialog (ordinal 61, mapped in smx.dll.config), icons and file types. */
#define _GNU_SOURCE
#include "shellroot.h"
#include <dirent.h>
#include <unistd.h>
#include <stdint.h>
#include <dlfcn.h>
#include <malloc.h>
#include <sys/mman.h>

/* A 64-bit process's layout: 8-byte packing, 24 bytes. */
typedef struct { int cbSize; int64_t i64Size; int64_t i64NumItems; } SHQUERYRBINFO;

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

/* The bin lies on the root drive: a query for another drive (Mono lists every mount point)
 * fails, as for a drive without a bin. */
static int holds_bin(const char *root) { return !root || !*root || !strcmp(root, "/") || !strcmp(root, "\\"); }

int SHQueryRecycleBin(const char *root, SHQUERYRBINFO *info) {
    char bin[4096]; int64_t items = 0;
    if (info->cbSize != sizeof *info || !holds_bin(root) || !shell_folder(10, bin, sizeof bin)) return (int)0x80004005;
    info->i64Size = walk(bin, &items, 0, 1);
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

/* A blank icon for every file that exists, a new handle each time. The caller keeps the handle in
 * a 32-bit Integer: under Mono, Icon.FromHandle hands it to libgdiplus's
 * GdipCreateBitmapFromHICON, which clones the GpBitmap it points to, so a copy of a blank 32x32
 * GpBitmap in memory mapped below 2 GB (MAP_32BIT) is a handle that fits. The page before the
 * copy holds the mapping's length, for user32's DestroyIcon. */
static int blank_icon(void) {
    static void *bmp;
    struct { unsigned int version; void *callback; int no_thread, no_codecs; } input = { 1, NULL, 0, 0 };
    unsigned long token; void *gdip; char *copy; size_t size;
    int (*startup)(unsigned long *, void *, void *), (*create)(int, int, int, int, void *, void **);
    if (!bmp && (gdip = dlopen("libgdiplus.so.0", RTLD_NOW))) {
        startup = dlsym(gdip, "GdiplusStartup");
        create = dlsym(gdip, "GdipCreateBitmapFromScan0");
        if (!startup || !create || startup(&token, &input, NULL) || create(32, 32, 0, 0x26200A, NULL, &bmp)) bmp = NULL;
    }
    if (!bmp) return 0;
    size = 4096 + malloc_usable_size(bmp);
    copy = mmap(NULL, size, PROT_READ | PROT_WRITE, MAP_PRIVATE | MAP_ANONYMOUS | MAP_32BIT, -1, 0);
    if (copy == MAP_FAILED) return 0;
    *(size_t *)copy = size;
    memcpy(copy + 4096, bmp, size - 4096);
    return (int)(long)(copy + 4096);
}
int ExtractIconEx(const char *file, int index, int *large, int *small, int n) {
    char path[4096]; struct stat st;
    (void)index;
    snprintf(path, sizeof path, "%s", file ? file : "");
    for (char *c = path; *c; c++) if (*c == '\\') *c = '/';
    if (n < 1 || stat(path, &st) || (large && !(*large = blank_icon()))) return 0;
    if (small) *small = blank_icon();
    return 1;
}
int ExtractIconExA(const char *file, int index, int *large, int *small, int n) { return ExtractIconEx(file, index, large, small, n); }
/* No type names. */
long SHGetFileInfoW(const void *path, int attrs, void *info, int size, int flags) { (void)path; (void)attrs; (void)info; (void)size; (void)flags; return 0; }
