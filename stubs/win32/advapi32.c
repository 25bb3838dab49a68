/* Stand-in for Windows' advapi32.dll: token privileges, the service control manager's
 * DeleteService, and the hive replacement of RegReplaceKey. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <dirent.h>

int OpenProcessToken(long process, int access, int *token) { (void)process; (void)access; *token = 1; return 1; }
int LookupPrivilegeValueA(const char *system, const char *name, int *luid) { (void)system; luid[0] = name ? (int)strlen(name) : 0; luid[1] = 0; return 1; }
int LookupPrivilegeValue(const char *system, const char *name, int *luid) { return LookupPrivilegeValueA(system, name, luid); }
int AdjustTokenPrivileges(int token, int disable, void *state, int len, void *prev, int *retlen) { (void)token; (void)disable; (void)state; (void)len; (void)prev; if (retlen) *retlen = 0; return 1; }

/* The services are the keys under HKLM\SYSTEM\CurrentControlSet\Services of the stand-in
 * registry ($MONO_REGISTRY_PATH), as the ServiceController stand-in lists them; Mono keeps the
 * machine's key names in lower case. */
static char services[64][256];
static int service_count;

int OpenSCManagerA(const char *machine, const char *db, int access) { (void)machine; (void)db; (void)access; return 0x5C; }
int OpenServiceA(int scm, const char *name, int access) {
    char dir[4096]; const char *reg = getenv("MONO_REGISTRY_PATH"); struct dirent *e; int found = 0;
    (void)access;
    if (scm != 0x5C || !name || !reg || service_count >= 64) return 0;
    snprintf(dir, sizeof dir, "%s/LocalMachine/system/currentcontrolset/services", reg);
    DIR *d = opendir(dir);
    while (d && (e = readdir(d)) && !found) found = !strcasecmp(e->d_name, name);
    if (d) closedir(d);
    if (!found) return 0;
    snprintf(services[service_count], 256, "%s", name);
    return 0x100 + service_count++;
}
int DeleteService(int service) {
    int i = service - 0x100;
    if (i < 0 || i >= service_count || !services[i][0]) return 0;
    fprintf(stderr, "DeleteService %s\n", services[i]);
    services[i][0] = 0;
    return 1;
}

int CloseServiceHandle(int handle) { return handle == 0x5C || (handle >= 0x100 && handle < 0x100 + service_count); }

int RegOpenKeyA(int key, const char *sub, int *result) { (void)key; (void)sub; *result = 0x200; return 0; }
int RegCloseKey(int key) { return key == 0x200 ? 0 : 6; }
int RegReplaceKeyA(int key, const char *sub, const char *newfile, const char *oldfile) {
    fprintf(stderr, "RegReplaceKey %d %s: %s replaces it, old kept as %s\n", key, sub ? sub : "", newfile ? newfile : "", oldfile ? oldfile : "");
    return 0;
}
