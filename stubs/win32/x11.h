/* Stand-in for Windows (user32 and the taskbar): the X11 connection every stand-in library shares.
 * A window handle (HWND) is an X11 window id on $DISPLAY. */
#include <X11/Xlib.h>
#include <X11/Xutil.h>
#include <X11/Xatom.h>
#include <pthread.h>
#include <string.h>
#include <strings.h>
#include <stdio.h>
#include <stdlib.h>

static int ignore_x_error(Display *d, XErrorEvent *e) { (void)d; (void)e; return 0; }

/* One connection per library, opened on first use; X errors (a window gone meanwhile) are ignored. */
static Display *dpy(void) {
    static Display *d;
    static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
    pthread_mutex_lock(&lock);
    if (!d) {
        XInitThreads();
        d = XOpenDisplay(NULL);
        XSetErrorHandler(ignore_x_error);
    }
    pthread_mutex_unlock(&lock);
    return d;
}

static Window top_level(Display *d, Window w) {
    Window root, parent, *kids; unsigned int n;
    while (w && XQueryTree(d, w, &root, &parent, &kids, &n)) {
        if (kids) XFree(kids);
        if (parent == root || !parent) break;
        w = parent;
    }
    return w;
}
