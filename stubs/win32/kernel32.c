/* Stand-in for Windows' kernel32.dll (shared/win32-standin.md): INI files, memory status,
 * working set requests (printed), process and thread ids, the global atom table. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <ctype.h>
#include <unistd.h>
#include <pthread.h>
#include <sys/syscall.h>
#include <sys/stat.h>
#include <dirent.h>

/* The path with '/' for '\\'. Windows' file system ignores case: when the path is missing, each
 * part that is missing is matched ignoring case against the names of its folder. */
static char *unix_path(const char *p) {
    char *s = strdup(p ? p : ""), *part = s, *end, *dir;
    struct stat st; struct dirent *e; DIR *d;
    for (char *c = s; *c; c++) if (*c == '\\') *c = '/';
    if (!stat(s, &st)) return s;
    while (*part == '/') part++;
    while (*part) {
        if ((end = strchr(part, '/'))) *end = 0;
        if (stat(s, &st)) {
            dir = part == s ? strdup(".") : strndup(s, part - s);
            if ((d = opendir(dir))) {
                while ((e = readdir(d))) if (!strcasecmp(e->d_name, part)) { memcpy(part, e->d_name, strlen(part)); break; }
                closedir(d);
            }
            free(dir);
        }
        if (!end) break;
        *end = '/';
        part = end + 1;
    }
    return s;
}
static char *trim(char *s) {
    while (isspace((unsigned char)*s)) s++;
    char *e = s + strlen(s);
    while (e > s && isspace((unsigned char)e[-1])) *--e = 0;
    return s;
}
/* The file's lines, each a separate string; *count receives the number. */
static char **read_lines(const char *file, int *count) {
    char *path = unix_path(file), line[4096], **lines = NULL;
    FILE *f = fopen(path, "r");
    *count = 0;
    free(path);
    if (!f) return NULL;
    while (fgets(line, sizeof line, f)) {
        line[strcspn(line, "\r\n")] = 0;
        lines = realloc(lines, sizeof(char *) * (*count + 1));
        lines[(*count)++] = strdup(line);
    }
    fclose(f);
    return lines;
}
/* Index of the section's header line, or -1. */
static int find_section(char **lines, int n, const char *section) {
    for (int i = 0; i < n; i++) {
        char *t = trim(lines[i]);
        size_t len = strlen(t);
        if (len > 1 && t[0] == '[' && t[len - 1] == ']' && len - 2 == strlen(section) && !strncasecmp(t + 1, section, len - 2)) return i;
    }
    return -1;
}
/* Index of the key's line within the section starting at sec, or -1; *end receives the section's end. */
static int find_key(char **lines, int n, int sec, const char *key, int *end) {
    int i;
    for (i = sec + 1; i < n && trim(lines[i])[0] != '['; i++) {
        char *eq = strchr(lines[i], '=');
        if (!eq) continue;
        char *k = strndup(lines[i], eq - lines[i]);
        int match = !strcasecmp(trim(k), key);
        free(k);
        if (match) { *end = i; return i; }
    }
    *end = i;
    return -1;
}
static void free_lines(char **lines, int n) { for (int i = 0; i < n; i++) free(lines[i]); free(lines); }

int GetPrivateProfileStringA(const char *section, const char *key, const char *def, char *buf, int size, const char *file) {
    int n, end, sec, k;
    char **lines = read_lines(file, &n);
    const char *value = def ? def : "";
    char *found = NULL;
    if (section && key && (sec = find_section(lines, n, section)) >= 0 && (k = find_key(lines, n, sec, key, &end)) >= 0)
        value = found = strdup(trim(strchr(lines[k], '=') + 1));
    if (size <= 0) { free(found); free_lines(lines, n); return 0; }
    strncpy(buf, value, size - 1);
    buf[size - 1] = 0;
    free(found);
    free_lines(lines, n);
    return (int)strlen(buf);
}
int GetPrivateProfileString(const char *s, const char *k, const char *d, char *b, int n, const char *f) { return GetPrivateProfileStringA(s, k, d, b, n, f); }

int WritePrivateProfileStringA(const char *section, const char *key, const char *value, const char *file) {
    int n, end, sec, k;
    char **lines = read_lines(file, &n), *path = unix_path(file), entry[4096];
    FILE *f;
    if (!section || !key) { free_lines(lines, n); free(path); return 0; }
    snprintf(entry, sizeof entry, "%s=%s", key, value ? value : "");
    lines = realloc(lines, sizeof(char *) * (n + 2));
    if ((sec = find_section(lines, n, section)) < 0) {
        char header[1024];
        snprintf(header, sizeof header, "[%s]", section);
        lines[n++] = strdup(header);
        lines[n++] = strdup(entry);
    } else if ((k = find_key(lines, n, sec, key, &end)) >= 0) {
        free(lines[k]);
        lines[k] = strdup(entry);
    } else {
        memmove(lines + end + 1, lines + end, sizeof(char *) * (n - end));
        lines[end] = strdup(entry);
        n++;
    }
    f = fopen(path, "w");
    free(path);
    if (f) { for (int i = 0; i < n; i++) fprintf(f, "%s\r\n", lines[i]); fclose(f); }
    free_lines(lines, n);
    return f != NULL;
}
int WritePrivateProfileString(const char *s, const char *k, const char *v, const char *f) { return WritePrivateProfileStringA(s, k, v, f); }

typedef struct { int dwLength, dwMemoryLoad; long long ullTotalPhys, ullAvailPhys, ullTotalPageFile, ullAvailPageFile, ullTotalVirtual, ullAvailVirtual, ullAvailExtendedVirtual; } MEMORYSTATUSEX;

int GlobalMemoryStatusEx(MEMORYSTATUSEX *m) {
    long long total = 0, avail = 0, swap = 0, swapfree = 0, v; char name[64];
    FILE *f;
    if (m->dwLength != sizeof *m) return 0;
    f = fopen("/proc/meminfo", "r");
    while (f && fscanf(f, "%63s %lld kB\n", name, &v) == 2) {
        if (!strcmp(name, "MemTotal:")) total = v;
        else if (!strcmp(name, "MemAvailable:")) avail = v;
        else if (!strcmp(name, "SwapTotal:")) swap = v;
        else if (!strcmp(name, "SwapFree:")) swapfree = v;
    }
    if (f) fclose(f);
    m->dwMemoryLoad = total ? (int)(100 - avail * 100 / total) : 0;
    m->ullTotalPhys = total * 1024; m->ullAvailPhys = avail * 1024;
    /* Windows reports the commit limit as the page file: physical memory and page file together. */
    m->ullTotalPageFile = (total + swap) * 1024; m->ullAvailPageFile = (avail + swapfree) * 1024;
    m->ullTotalVirtual = (total + swap) * 1024; m->ullAvailVirtual = (avail + swapfree) * 1024;
    m->ullAvailExtendedVirtual = 0;
    return 1;
}

/* Nothing is trimmed here: the request is printed. */
int SetProcessWorkingSetSize(long process, int min, int max) {
    fprintf(stderr, "SetProcessWorkingSetSize %ld %d %d\n", process, min, max);
    return 1;
}
long GetCurrentProcess(void) { return -1; }
/* Handles here (the token of advapi32's OpenProcessToken) hold nothing to release. */
int CloseHandle(long handle) { return handle != 0; }
int GetCurrentThreadId(void) { return (int)syscall(SYS_gettid); }

/* The global atom table: strings, atoms from 0xC000. */
static char *atoms[0x4000];
static pthread_mutex_t atom_lock = PTHREAD_MUTEX_INITIALIZER;
unsigned short GlobalAddAtomA(const char *s) {
    int free_slot = -1, found = 0;
    if (!s) return 0;
    pthread_mutex_lock(&atom_lock);
    for (int i = 0; i < 0x4000 && !found; i++) {
        if (atoms[i] && !strcasecmp(atoms[i], s)) found = 0xC000 + i;
        else if (!atoms[i] && free_slot < 0) free_slot = i;
    }
    if (!found && free_slot >= 0) { atoms[free_slot] = strdup(s); found = 0xC000 + free_slot; }
    pthread_mutex_unlock(&atom_lock);
    return (unsigned short)found;
}
unsigned short GlobalAddAtom(const char *s) { return GlobalAddAtomA(s); }
unsigned short GlobalDeleteAtom(unsigned short atom) {
    int i = atom - 0xC000;
    if (i < 0 || i >= 0x4000 || !atoms[i]) return atom;
    pthread_mutex_lock(&atom_lock);
    free(atoms[i]); atoms[i] = NULL;
    pthread_mutex_unlock(&atom_lock);
    return 0;
}
