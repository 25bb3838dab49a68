/* Stand-in for Windows' ole32.dll: no COM libraries are loaded, so there is nothing to free;
 * the request is printed. */
#include <stdio.h>
void CoFreeUnusedLibraries(void) { fprintf(stderr, "CoFreeUnusedLibraries\n"); }
void CoFreeAllLibraries(void) {}
