/* Stand-in for Windows' user32.dll (shared/win32-standin.md): windows, focus, hotkeys, the
 * low-level mouse hook and messages, answered on the X11 display. */
#include "x11.h"
#include <unistd.h>
#include <sys/mman.h>
#include <strings.h>
#include <sys/syscall.h>
#include <X11/keysym.h>

typedef struct { int left, top, right, bottom; } RECT;
typedef struct { int x, y; } POINT;

static int class_matches(Display *d, Window w, const char *cls, const char *name) {
    if (cls) {
        XClassHint h = {0};
        int ok = 0;
        if (XGetClassHint(d, w, &h)) {
            ok = (h.res_class && !strcasecmp(h.res_class, cls)) || (h.res_name && !strcasecmp(h.res_name, cls));
            if (h.res_name) XFree(h.res_name);
            if (h.res_class) XFree(h.res_class);
        }
        if (!ok) return 0;
    }
    if (name) {
        char *wn = NULL; int ok = XFetchName(d, w, &wn) && wn && !strcmp(wn, name);
        if (wn) XFree(wn);
        if (!ok) return 0;
    }
    return 1;
}

unsigned long FindWindowExA(unsigned long parent, unsigned long after, const char *cls, const char *name) {
    Display *d = dpy(); Window root, par, *kids = NULL; unsigned int n, i = 0; unsigned long found = 0;
    if (!d) return 0;
    if (!parent) parent = DefaultRootWindow(d);
    if (!XQueryTree(d, parent, &root, &par, &kids, &n)) return 0;
    if (after) { while (i < n && kids[i] != after) i++; i++; }
    for (; i < n && !found; i++) if (class_matches(d, kids[i], cls, name)) found = kids[i];
    if (kids) XFree(kids);
    return found;
}
unsigned long FindWindowA(const char *cls, const char *name) { return FindWindowExA(0, 0, cls, name); }

int GetWindowRect(unsigned long w, RECT *r) {
    Display *d = dpy(); XWindowAttributes a; Window child; int x, y;
    if (!d || !w || !XGetWindowAttributes(d, w, &a)) return 0;
    XTranslateCoordinates(d, w, DefaultRootWindow(d), 0, 0, &x, &y, &child);
    r->left = x; r->top = y; r->right = x + a.width; r->bottom = y + a.height;
    return 1;
}

static long card_prop(Display *d, Window w, const char *prop, long fallback);

/* The deepest viewable window at the root point. As on Windows, a fully transparent window
 * (_NET_WM_WINDOW_OPACITY 0) is passed through, to the window below it. */
unsigned long WindowFromPoint(POINT p) {
    Display *d = dpy(); Window w, found, root, parent, child, *kids = NULL; unsigned int n; int x, y; XWindowAttributes a;
    if (!d) return 0;
    for (w = DefaultRootWindow(d); XQueryTree(d, w, &root, &parent, &kids, &n); w = found) {
        found = 0;
        for (int i = (int)n - 1; i >= 0 && !found; i--)
            if (XGetWindowAttributes(d, kids[i], &a) && a.map_state == IsViewable
                && XTranslateCoordinates(d, root, kids[i], p.x, p.y, &x, &y, &child)
                && x >= 0 && y >= 0 && x < a.width && y < a.height && card_prop(d, kids[i], "_NET_WM_WINDOW_OPACITY", 1))
                found = kids[i];
        if (kids) XFree(kids);
        if (!found) break;
    }
    return w;
}

unsigned long GetForegroundWindow(void) {
    Display *d = dpy(); Window w = 0; int revert;
    if (!d) return 0;
    XGetInputFocus(d, &w, &revert);
    return w > PointerRoot ? w : 0;
}
unsigned long GetActiveWindow(void) { return GetForegroundWindow(); }

unsigned long SetFocus(unsigned long w) {
    Display *d = dpy(); unsigned long old = GetForegroundWindow();
    if (!d) return 0;
    XSetInputFocus(d, w, RevertToParent, CurrentTime);
    XFlush(d);
    return old;
}

int SetForegroundWindow(unsigned long w) {
    Display *d = dpy();
    if (!d || !w) return 0;
    XRaiseWindow(d, top_level(d, w));
    SetFocus(w);
    XSync(d, False);
    return 1;
}

static long card_prop(Display *d, Window w, const char *prop, long fallback) {
    Atom type; int fmt; unsigned long n, after; unsigned char *data = NULL; long v = fallback;
    if (XGetWindowProperty(d, w, XInternAtom(d, prop, False), 0, 1, False, AnyPropertyType, &type, &fmt, &n, &after, &data) == Success && data && n)
        v = fmt == 32 ? *(long *)data : fallback;
    if (data) XFree(data);
    return v;
}

static int caller_thread(void) { return (int)syscall(SYS_gettid); }

int GetWindowThreadProcessId(unsigned long w, int *pid) {
    Display *d = dpy();
    long p = d && w ? card_prop(d, top_level(d, w), "_NET_WM_PID", 0) : 0;
    if (pid) *pid = p ? (int)p : getpid();
    return p ? (int)p : caller_thread();
}
int AttachThreadInput(int a, int b, int attach) { (void)a; (void)b; (void)attach; return 1; }

/* ---- hotkeys: a key grab on the root window, delivered as WM_HOTKEY to the registering window */
#define WM_HOTKEY 0x312
typedef struct { unsigned long hwnd; int id; unsigned int mods; KeyCode code; } Hotkey;
static Hotkey hotkeys[32];
static int hotkey_count;
static Display *hotkey_dpy;
static pthread_t hotkey_thread;

static void post_message(Display *d, unsigned long hwnd, long msg, long wparam, long lparam) {
    XEvent e; memset(&e, 0, sizeof e);
    e.xclient.type = ClientMessage;
    e.xclient.window = hwnd;
    e.xclient.message_type = XInternAtom(d, "_SWF_PostMessageAtom", False);
    e.xclient.format = 32;
    e.xclient.data.l[0] = hwnd; e.xclient.data.l[1] = msg; e.xclient.data.l[2] = wparam; e.xclient.data.l[3] = lparam;
    XSendEvent(d, hwnd, False, NoEventMask, &e);
    XFlush(d);
}

static void *hotkey_loop(void *arg) {
    (void)arg;
    for (;;) {
        XEvent e;
        if (!XPending(hotkey_dpy)) { usleep(10000); continue; }
        XNextEvent(hotkey_dpy, &e);
        if (e.type != KeyPress) continue;
        unsigned int mods = e.xkey.state & (ShiftMask | ControlMask | Mod1Mask | Mod4Mask);
        for (int i = 0; i < hotkey_count; i++)
            if (hotkeys[i].hwnd && hotkeys[i].code == e.xkey.keycode && hotkeys[i].mods == mods)
                post_message(hotkey_dpy, hotkeys[i].hwnd, WM_HOTKEY, hotkeys[i].id, 0);
    }
    return NULL;
}

int RegisterHotKey(unsigned long hwnd, int id, unsigned int fsModifiers, unsigned int vk) {
    static unsigned int extra[] = { 0, LockMask, Mod2Mask, LockMask | Mod2Mask };
    unsigned int mods = 0; KeySym sym;
    if (!dpy() || hotkey_count >= 32) return 0;
    if (!hotkey_dpy) {
        hotkey_dpy = XOpenDisplay(NULL);
        if (!hotkey_dpy) return 0;
        pthread_create(&hotkey_thread, NULL, hotkey_loop, NULL);
    }
    if (fsModifiers & 1) mods |= Mod1Mask;
    if (fsModifiers & 2) mods |= ControlMask;
    if (fsModifiers & 4) mods |= ShiftMask;
    if (fsModifiers & 8) mods |= Mod4Mask;
    if (vk >= 'A' && vk <= 'Z') sym = XK_a + (vk - 'A');
    else if (vk >= '0' && vk <= '9') sym = XK_0 + (vk - '0');
    else if (vk >= 0x70 && vk <= 0x7B) sym = XK_F1 + (vk - 0x70);
    else return 0;
    /* the watcher's connection grabs the key, so the presses come to it */
    Hotkey h = { hwnd, id, mods, XKeysymToKeycode(hotkey_dpy, sym) };
    for (int i = 0; i < 4; i++) XGrabKey(hotkey_dpy, h.code, mods | extra[i], DefaultRootWindow(hotkey_dpy), False, GrabModeAsync, GrabModeAsync);
    XSync(hotkey_dpy, False);
    hotkeys[hotkey_count++] = h;
    return 1;
}

int UnregisterHotKey(unsigned long hwnd, int id) {
    for (int i = 0; i < hotkey_count; i++)
        if (hotkeys[i].hwnd == hwnd && hotkeys[i].id == id) {
            XUngrabKey(hotkey_dpy, hotkeys[i].code, AnyModifier, DefaultRootWindow(hotkey_dpy));
            XFlush(hotkey_dpy);
            hotkeys[i].hwnd = 0;
            return 1;
        }
    return 0;
}

/* ---- messages */
#define WM_CLOSE 0x10
#define WM_GETICON 0x7F
int PostMessageA(unsigned long hwnd, int msg, long wparam, long lparam) {
    Display *d = dpy();
    if (!d || !hwnd) return 0;
    if (msg == WM_CLOSE) {
        XEvent e; memset(&e, 0, sizeof e);
        e.xclient.type = ClientMessage;
        e.xclient.window = hwnd;
        e.xclient.message_type = XInternAtom(d, "WM_PROTOCOLS", False);
        e.xclient.format = 32;
        e.xclient.data.l[0] = XInternAtom(d, "WM_DELETE_WINDOW", False);
        e.xclient.data.l[1] = CurrentTime;
        XSendEvent(d, hwnd, False, NoEventMask, &e);
        XFlush(d);
    } else {
        post_message(d, hwnd, msg, wparam, lparam);
    }
    return 1;
}
int PostMessage(unsigned long hwnd, int msg, long wparam, long lparam) { return PostMessageA(hwnd, msg, wparam, lparam); }

/* The rich text boxes' redraw and scroll messages are accepted and dropped; WM_GETICON: no icon. */
long SendMessageA(unsigned long hwnd, int msg, long wparam, long lparam) {
    (void)hwnd; (void)wparam; (void)lparam;
    if (msg == WM_CLOSE) PostMessageA(hwnd, msg, 0, 0);
    return 0;
}
int SendMessageTimeoutA(unsigned long hwnd, int msg, long wparam, long lparam, int flags, int timeout, int *result) {
    (void)flags; (void)timeout;
    *result = (int)SendMessageA(hwnd, msg, wparam, lparam);
    return 1;
}
int SendMessageTimeout(unsigned long hwnd, int msg, long wparam, long lparam, int flags, int timeout, int *result) {
    return SendMessageTimeoutA(hwnd, msg, wparam, lparam, flags, timeout, result);
}
int LockWindowUpdate(unsigned long hwnd) { (void)hwnd; return 1; }
int GetScrollPos(unsigned long hwnd, int bar) { (void)hwnd; (void)bar; return 0; }
int SetScrollPos(unsigned long hwnd, int bar, int pos, int redraw) { (void)hwnd; (void)bar; (void)pos; (void)redraw; return 0; }

/* ---- the low-level mouse hook: a thread follows the pointer's buttons */
#define WH_MOUSE_LL 14
typedef long (*HOOKPROC)(int code, long wparam, void *lparam);
typedef struct { POINT pt; int mouseData, flags, time; unsigned long extra; } MSLLHOOKSTRUCT;
static HOOKPROC mouse_proc;
static volatile int mouse_running;
typedef struct { int message; MSLLHOOKSTRUCT s; } MOUSE_EVENT;
/* Each call runs on a thread of its own that ends with it, so the runtime never waits at exit
   for the polling thread it would otherwise have adopted. */
static void *mouse_call(void *arg) { MOUSE_EVENT *e = arg; mouse_proc(0, e->message, &e->s); return NULL; }

static void *mouse_loop(void *arg) {
    static const unsigned int masks[] = { Button1Mask, Button3Mask, Button2Mask };
    static const int down[] = { 0x201, 0x204, 0x207 };
    Display *d = XOpenDisplay(NULL);
    unsigned int last = 0;
    (void)arg;
    while (d && mouse_running) {
        Window r, c; int rx, ry, wx, wy; unsigned int state;
        if (XQueryPointer(d, DefaultRootWindow(d), &r, &c, &rx, &ry, &wx, &wy, &state)) {
            for (int i = 0; i < 3; i++)
                if ((state ^ last) & masks[i]) {
                    MOUSE_EVENT e = { (state & masks[i]) ? down[i] : down[i] + 1, { { rx, ry }, 0, 0, 0, 0 } };
                    pthread_t call;
                    if (mouse_proc && !pthread_create(&call, NULL, mouse_call, &e)) pthread_join(call, NULL);
                }
            last = state;
        }
        usleep(5000);
    }
    if (d) XCloseDisplay(d);
    return NULL;
}

unsigned long SetWindowsHookExA(int id, HOOKPROC proc, void *hmod, int thread) {
    pthread_t t;
    (void)hmod; (void)thread;
    if (id != WH_MOUSE_LL || mouse_running) return 0;
    mouse_proc = proc;
    mouse_running = 1;
    pthread_create(&t, NULL, mouse_loop, NULL);
    pthread_detach(t);
    return WH_MOUSE_LL;
}
unsigned long SetWindowsHookExW(int id, HOOKPROC proc, void *hmod, int thread) { return SetWindowsHookExA(id, proc, hmod, thread); }
unsigned long SetWindowsHookEx(int id, HOOKPROC proc, void *hmod, int thread) { return SetWindowsHookExA(id, proc, hmod, thread); }
long CallNextHookEx(unsigned long hook, int code, long wparam, void *lparam) { (void)hook; (void)code; (void)wparam; (void)lparam; return 0; }
int UnhookWindowsHookEx(unsigned long hook) { if (hook != WH_MOUSE_LL) return 0; mouse_running = 0; return 1; }

/* ---- the task list */
typedef int (*ENUMPROC)(unsigned long hwnd, long lparam);
int EnumWindows(ENUMPROC proc, long lparam) {
    Display *d = dpy(); Window root, par, *kids = NULL; unsigned int n;
    if (!d || !XQueryTree(d, DefaultRootWindow(d), &root, &par, &kids, &n)) return 0;
    for (int i = (int)n - 1; i >= 0; i--) if (!proc(kids[i], lparam)) break;
    if (kids) XFree(kids);
    return 1;
}
int IsWindow(unsigned long w) { XWindowAttributes a; Display *d = dpy(); return d && w && XGetWindowAttributes(d, w, &a); }
int IsWindowVisible(unsigned long w) {
    XWindowAttributes a; Display *d = dpy();
    return d && w && XGetWindowAttributes(d, w, &a) && a.map_state == IsViewable;
}
unsigned long GetWindow(unsigned long w, int cmd) {
    Window owner = 0; Display *d = dpy();
    if (d && cmd == 4 && XGetTransientForHint(d, w, &owner)) return owner;
    return 0;
}

static unsigned long topmost[64];
static int is_topmost(unsigned long w) { for (int i = 0; i < 64; i++) if (topmost[i] == w) return 1; return 0; }

static int has_state(Display *d, Window w, const char *which) {
    Atom type, want = XInternAtom(d, which, False); int fmt, found = 0; unsigned long n, after; unsigned char *data = NULL;
    if (XGetWindowProperty(d, w, XInternAtom(d, "_NET_WM_STATE", False), 0, 32, False, XA_ATOM, &type, &fmt, &n, &after, &data) == Success && data)
        for (unsigned long i = 0; i < n; i++) if (((Atom *)data)[i] == want) found = 1;
    if (data) XFree(data);
    return found;
}

int GetWindowLongA(unsigned long w, int index) {
    Display *d = dpy(); XWindowAttributes a;
    if (!d || !w || !XGetWindowAttributes(d, w, &a)) return 0;
    if (index == -16) /* GWL_STYLE */
        return (a.map_state == IsViewable ? 0x10000000 : 0) | 0x00C00000;
    if (index == -20) { /* GWL_EXSTYLE */
        long type = card_prop(d, w, "_NET_WM_WINDOW_TYPE", 0);
        int tool = a.override_redirect || (type && (Atom)type == XInternAtom(d, "_NET_WM_WINDOW_TYPE_DOCK", False))
            || ((Atom)type == XInternAtom(d, "_NET_WM_WINDOW_TYPE_UTILITY", False) && has_state(d, w, "_NET_WM_STATE_SKIP_TASKBAR"));
        return (tool ? 0x80 : 0x40000) | (is_topmost(w) ? 0x8 : 0);
    }
    return 0;
}
int GetWindowLong(unsigned long w, int index) { return GetWindowLongA(w, index); }

int GetWindowTextA(unsigned long w, char *buf, int n) {
    Display *d = dpy(); char *name = NULL; int len = 0;
    if (!buf || n <= 0) return 0;
    buf[0] = 0;
    if (d && w && XFetchName(d, w, &name) && name) {
        strncpy(buf, name, n - 1); buf[n - 1] = 0; len = (int)strlen(buf);
    }
    if (name) XFree(name);
    return len;
}
int GetWindowText(unsigned long w, char *buf, int n) { return GetWindowTextA(w, buf, n); }

int IsIconic(unsigned long w) { Display *d = dpy(); return d && w && has_state(d, w, "_NET_WM_STATE_HIDDEN"); }
int IsZoomed(unsigned long w) { Display *d = dpy(); return d && w && has_state(d, w, "_NET_WM_STATE_MAXIMIZED_VERT") && has_state(d, w, "_NET_WM_STATE_MAXIMIZED_HORZ"); }
int OpenIcon(unsigned long w) { Display *d = dpy(); if (!d || !w) return 0; XMapRaised(d, w); XFlush(d); return 1; }
int ShowWindow(long a, long b) { (void)a; (void)b; return 1; }
int DestroyWindow(unsigned long w) { (void)w; return 0; }
/* The icons of shell32's ExtractIconEx: the page before each holds its mapping's length. */
int DestroyIcon(long icon) { return icon ? !munmap((char *)icon - 4096, *(size_t *)((char *)icon - 4096)) : 0; }

int SetWindowPos(unsigned long w, long after, int x, int y, int cx, int cy, int flags) {
    (void)x; (void)y; (void)cx; (void)cy; (void)flags;
    for (int i = 0; i < 64; i++) if (topmost[i] == w) topmost[i] = 0;
    if (after == -1) for (int i = 0; i < 64; i++) if (!topmost[i]) { topmost[i] = w; break; }
    if (after == -1) { Display *d = dpy(); if (d) { XRaiseWindow(d, top_level(d, w)); XFlush(d); } }
    return 1;
}
int GetClassLongA(unsigned long w, int index) { (void)w; (void)index; return 0; }
int GetClassLong(unsigned long w, int index) { return GetClassLongA(w, index); }
int RegisterShellHookWindow(unsigned long w) { return w != 0; }
/* Message numbers by name, from 0xC000 on, the same name giving the same number in this process. */
int RegisterWindowMessageA(const char *name) {
    static char names[256][128]; static int count;
    if (!name || !*name) return 0;
    for (int i = 0; i < count; i++) if (!strcasecmp(names[i], name)) return 0xC000 + i;
    if (count == 256) return 0;
    snprintf(names[count], sizeof names[count], "%s", name);
    return 0xC000 + count++;
}
int RegisterWindowMessage(const char *name) { return RegisterWindowMessageA(name); }
int DeregisterShellHookWindow(unsigned long w) { return w != 0; }

int ExitWindowsEx(int flags, int reserved) {
    (void)reserved;
    fprintf(stderr, "ExitWindowsEx %d\n", flags);
    return 1;
}
