/* Stand-in for Windows' powrprof.dll: SetSuspendState prints the request; nothing suspends. */
#include <stdio.h>
int SetSuspendState(int hibernate, int force, int disableWake) {
    (void)force; (void)disableWake;
    fprintf(stderr, "SetSuspendState %d\n", hibernate);
    return 1;
}
