/* Stand-in for the Windows taskbar: a window of class Shell_TrayWnd along the bottom of the
 * screen, with a child window of class Button labelled "start" at its left. */
#include <X11/Xlib.h>
#include <X11/Xutil.h>
#include <X11/Xatom.h>
#include <stdio.h>

int main(void) {
    Display *d = XOpenDisplay(NULL);
    if (!d) { fprintf(stderr, "taskbar: no display\n"); return 1; }
    int s = DefaultScreen(d), width = DisplayWidth(d, s), height = 30;
    Window root = RootWindow(d, s);
    Window bar = XCreateSimpleWindow(d, root, 0, DisplayHeight(d, s) - height, width, height, 0, 0, 0xC0C0C0);
    Window button = XCreateSimpleWindow(d, bar, 2, 2, 60, height - 4, 1, 0x404040, 0x3C8D2F);
    XClassHint bar_class = { "Shell_TrayWnd", "Shell_TrayWnd" }, button_class = { "Button", "Button" };
    XSetClassHint(d, bar, &bar_class);
    XSetClassHint(d, button, &button_class);
    XStoreName(d, bar, "");
    XStoreName(d, button, "start");
    Atom dock = XInternAtom(d, "_NET_WM_WINDOW_TYPE_DOCK", False);
    XChangeProperty(d, bar, XInternAtom(d, "_NET_WM_WINDOW_TYPE", False), XA_ATOM, 32, PropModeReplace, (unsigned char *)&dock, 1);
    /* Like the Start button on Windows, it takes its press, and so the release that follows it
     * (X grabs the pointer for it until then): the release never reaches the menu opened over it. */
    XSelectInput(d, button, ExposureMask | ButtonPressMask | ButtonReleaseMask);
    XMapWindow(d, button);
    XMapWindow(d, bar);
    GC gc = XCreateGC(d, button, 0, NULL);
    XSetForeground(d, gc, 0xFFFFFF);
    for (;;) {
        XEvent e;
        XNextEvent(d, &e);
        if (e.type == Expose && e.xexpose.window == button) XDrawString(d, button, gc, 14, 17, "start", 5);
    }
}
