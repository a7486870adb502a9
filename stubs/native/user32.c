/* Stand-in for Windows' user32.dll on X11 (Xlib and libgdiplus), with the calls ScrnSnap makes:
   GetDesktopWindow, GetForegroundWindow, GetWindowRect, GetClientRect, WindowFromPoint,
   GetWindowDC, ReleaseDC, SetCapture, ReleaseCapture, InvalidateRect, UpdateWindow, RedrawWindow,
   RegisterHotKey and UnregisterHotKey. A window handle is an X window id (Mono's Control.Handle).
   Messages reach a Mono window as a ClientMessage "_SWF_PostMessageAtom" {hwnd, msg, wParam,
   lParam}, which Mono hands to the control's WndProc. Window DCs are libgdiplus graphics on the
   window (Graphics.FromHdc accepts them); libgdi32.so asks X11DC_WindowOf which window one is on. */
#include <X11/Xlib.h>
#include <X11/Xatom.h>
#include <X11/keysym.h>
#include <pthread.h>
#include <poll.h>
#include <stdlib.h>
#include <unistd.h>
#include "x11dc.h"

typedef struct { int left, top, right, bottom; } RECT;
typedef struct { int x, y; } POINT;

#define WM_MOUSEMOVE 0x200
#define WM_LBUTTONUP 0x202
#define WM_HOTKEY 0x312
#define MK_LBUTTON 1
#define RDW_ALLCHILDREN 0x80

static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static Display *dpy;   /* calls from the program's UI thread */

static Display *display(void)
{
    if (!dpy) dpy = x11_open();
    return dpy;
}

/* Posts msg to hwnd the way Mono reads posted messages. */
static void post(Display *d, Window hwnd, long msg, long wparam, long lparam)
{
    XEvent ev = {0};
    ev.xclient.type = ClientMessage;
    ev.xclient.window = hwnd;
    ev.xclient.message_type = XInternAtom(d, "_SWF_PostMessageAtom", False);
    ev.xclient.format = 32;
    ev.xclient.data.l[0] = hwnd;
    ev.xclient.data.l[1] = msg;
    ev.xclient.data.l[2] = wparam;
    ev.xclient.data.l[3] = lparam;
    XSendEvent(d, hwnd, False, NoEventMask, &ev);
    XFlush(d);
}

/* ---- windows ---- */

void *GetDesktopWindow(void)
{
    Display *d = display();
    return d ? (void *)DefaultRootWindow(d) : NULL;
}

/* The ancestor of w that is a child of the root. */
static Window top_level(Display *d, Window w)
{
    Window root = DefaultRootWindow(d), parent, *kids;
    unsigned int n;
    while (w && w != root) {
        if (!XQueryTree(d, w, &root, &parent, &kids, &n)) return 0;
        if (kids) XFree(kids);
        if (parent == root) return w;
        w = parent;
    }
    return w;
}

void *GetForegroundWindow(void)
{
    Display *d = display();
    if (!d) return NULL;
    Window root = DefaultRootWindow(d), w = 0;
    Atom type;
    int format;
    unsigned long n, after;
    unsigned char *data = NULL;
    if (XGetWindowProperty(d, root, XInternAtom(d, "_NET_ACTIVE_WINDOW", False), 0, 1, False, XA_WINDOW,
                           &type, &format, &n, &after, &data) == Success && data) {
        if (n == 1) w = *(Window *)data;
        XFree(data);
    }
    if (w) return (void *)w;
    int revert, before = x11_errors(d);
    XGetInputFocus(d, &w, &revert);
    if (w == PointerRoot) {
        /* focus follows the pointer: the top-level window under it is the active one */
        Window r, child;
        int rx, ry, x, y;
        unsigned int mask;
        XQueryPointer(d, root, &r, &child, &rx, &ry, &x, &y, &mask);
        w = child;
    }
    if (w == None) return NULL;
    w = top_level(d, w);
    return x11_failed(d, before) ? NULL : (void *)w;
}

static int window_rect(Window w, RECT *rect, int screen)
{
    Display *d = display();
    if (!d) return 0;
    XWindowAttributes a;
    Window child;
    int x = 0, y = 0, before = x11_errors(d);
    if (!XGetWindowAttributes(d, w, &a) || x11_failed(d, before)) return 0;
    if (screen && !XTranslateCoordinates(d, w, a.root, 0, 0, &x, &y, &child)) return 0;
    rect->left = x;
    rect->top = y;
    rect->right = x + a.width;
    rect->bottom = y + a.height;
    return 1;
}

int GetWindowRect(void *hwnd, RECT *rect) { return window_rect((Window)hwnd, rect, 1); }
int GetClientRect(void *hwnd, RECT *rect) { return window_rect((Window)hwnd, rect, 0); }

void *WindowFromPoint(POINT pt)
{
    Display *d = display();
    if (!d) return NULL;
    Window root = DefaultRootWindow(d), w = root, child;
    int x, y;
    /* descend through the mapped windows that hold the point, down to the deepest */
    while (XTranslateCoordinates(d, root, w, pt.x, pt.y, &x, &y, &child) && child != None)
        w = child;
    return (void *)w;
}

/* ---- device contexts ---- */

typedef struct Dc { GpGraphics *g; Window w; struct Dc *next; } Dc;
static Dc *dcs;

void *GetWindowDC(void *hwnd)
{
    Display *d = display();
    if (!d) return NULL;
    Window w = hwnd ? (Window)hwnd : DefaultRootWindow(d);
    GpGraphics *g = NULL;
    XWindowAttributes a;
    int before = x11_errors(d);
    if (!XGetWindowAttributes(d, w, &a) || x11_failed(d, before)) return NULL;
    if (GdipCreateFromXDrawable_linux(w, d, &g) != 0 || !g) return NULL;
    Dc *dc = malloc(sizeof *dc);
    dc->g = g;
    dc->w = w;
    pthread_mutex_lock(&lock);
    dc->next = dcs;
    dcs = dc;
    pthread_mutex_unlock(&lock);
    return g;
}

Window X11DC_WindowOf(void *hdc)
{
    Window w = 0;
    pthread_mutex_lock(&lock);
    for (Dc *dc = dcs; dc; dc = dc->next)
        if (dc->g == hdc) { w = dc->w; break; }
    pthread_mutex_unlock(&lock);
    return w;
}

int ReleaseDC(void *hwnd, void *hdc)
{
    Dc *found = NULL;
    pthread_mutex_lock(&lock);
    for (Dc **p = &dcs; *p; p = &(*p)->next)
        if ((*p)->g == hdc) { found = *p; *p = found->next; break; }
    pthread_mutex_unlock(&lock);
    if (!found) return 0;
    GdipDeleteGraphics(found->g);
    free(found);
    XFlush(dpy);
    return 1;
}

/* ---- repainting: exposures make Mono paint the window again ---- */

static void clear_window(Display *d, Window w, int children)
{
    XClearArea(d, w, 0, 0, 0, 0, True);
    if (!children) return;
    Window root, parent, *kids;
    unsigned int n;
    if (XQueryTree(d, w, &root, &parent, &kids, &n) && kids) {
        for (unsigned int i = 0; i < n; i++) clear_window(d, kids[i], 1);
        XFree(kids);
    }
}

static int repaint(void *hwnd, int children)
{
    Display *d = display();
    if (!d || !hwnd) return 0;
    int before = x11_errors(d);
    clear_window(d, (Window)hwnd, children);
    return !x11_failed(d, before);
}

int InvalidateRect(void *hwnd, void *rect, int erase) { (void)rect; (void)erase; return repaint(hwnd, 0); }
int UpdateWindow(void *hwnd) { if (dpy) XFlush(dpy); return hwnd != NULL; }
int RedrawWindow(void *hwnd, void *rect, void *rgn, unsigned int flags)
{
    (void)rect; (void)rgn;
    return repaint(hwnd, (flags & RDW_ALLCHILDREN) != 0);
}

/* ---- mouse capture: a thread polls the pointer and posts the mouse messages to the window ---- */

static volatile Window capture_hwnd;
static volatile int capture_gen;

static void *capture_loop(void *arg)
{
    int gen = (int)(long)arg;
    Display *d = x11_open();
    if (!d) return NULL;
    Window hwnd = capture_hwnd, root = DefaultRootWindow(d), r, child;
    int rx, ry, x, y, last_x = -1, last_y = -1;
    unsigned int mask, last_mask = 0;
    XQueryPointer(d, root, &r, &child, &last_x, &last_y, &x, &y, &last_mask);
    while (capture_gen == gen) {
        XQueryPointer(d, root, &r, &child, &rx, &ry, &x, &y, &mask);
        int cx = 0, cy = 0, before = x11_errors(d);
        XTranslateCoordinates(d, root, hwnd, rx, ry, &cx, &cy, &child);
        if (x11_failed(d, before)) break;   /* the window is gone */
        long lparam = (cx & 0xFFFF) | ((long)(cy & 0xFFFF) << 16);
        if (rx != last_x || ry != last_y)
            post(d, hwnd, WM_MOUSEMOVE, (mask & Button1Mask) ? MK_LBUTTON : 0, lparam);
        if ((last_mask & Button1Mask) && !(mask & Button1Mask))
            post(d, hwnd, WM_LBUTTONUP, 0, lparam);
        last_x = rx;
        last_y = ry;
        last_mask = mask;
        usleep(10000);
    }
    x11_close(d);
    return NULL;
}

void *SetCapture(void *hwnd)
{
    Window prev = capture_hwnd;
    pthread_t t;
    capture_hwnd = (Window)hwnd;
    int gen = ++capture_gen;
    if (hwnd && pthread_create(&t, NULL, capture_loop, (void *)(long)gen) == 0)
        pthread_detach(t);
    return (void *)prev;
}

int ReleaseCapture(void)
{
    capture_hwnd = 0;
    capture_gen++;
    return 1;
}

/* ---- global hotkeys: key grabs on the root window of a connection that a thread reads ---- */

typedef struct Hotkey { Window hwnd; int id, mods, vk; KeyCode code; unsigned int xmods; struct Hotkey *next; } Hotkey;
static Hotkey *hotkeys;
static Display *hk_dpy;
static pthread_mutex_t hk_lock = PTHREAD_MUTEX_INITIALIZER;
static unsigned int numlock_mask;

static KeySym vk_keysym(int vk)
{
    if (vk >= 'A' && vk <= 'Z') return XK_a + (vk - 'A');
    if (vk >= '0' && vk <= '9') return XK_0 + (vk - '0');
    if (vk >= 0x60 && vk <= 0x69) return XK_KP_0 + (vk - 0x60);
    if (vk >= 0x70 && vk <= 0x87) return XK_F1 + (vk - 0x70);
    switch (vk) {
    case 0x2C: return XK_Print;
    case 0x2D: return XK_Insert;
    case 0x2E: return XK_Delete;
    case 0x24: return XK_Home;
    case 0x23: return XK_End;
    case 0x21: return XK_Prior;
    case 0x22: return XK_Next;
    case 0x20: return XK_space;
    case 0x13: return XK_Pause;
    case 0x91: return XK_Scroll_Lock;
    }
    return NoSymbol;
}

static unsigned int find_numlock(Display *d)
{
    XModifierKeymap *map = XGetModifierMapping(d);
    KeyCode nl = XKeysymToKeycode(d, XK_Num_Lock);
    unsigned int mask = 0;
    for (int m = 0; m < 8; m++)
        for (int k = 0; k < map->max_keypermod; k++)
            if (nl && map->modifiermap[m * map->max_keypermod + k] == nl) mask = 1u << m;
    XFreeModifiermap(map);
    return mask ? mask : Mod2Mask;
}

static void *hotkey_loop(void *arg)
{
    (void)arg;
    struct pollfd p = { ConnectionNumber(hk_dpy), POLLIN, 0 };
    for (;;) {
        pthread_mutex_lock(&hk_lock);
        while (XPending(hk_dpy)) {
            XEvent ev;
            XNextEvent(hk_dpy, &ev);
            if (ev.type != KeyPress) continue;
            unsigned int state = ev.xkey.state & (ShiftMask | ControlMask | Mod1Mask | Mod4Mask);
            for (Hotkey *h = hotkeys; h; h = h->next)
                if (h->code == ev.xkey.keycode && h->xmods == state)
                    post(hk_dpy, h->hwnd, WM_HOTKEY, h->id, h->mods | ((long)h->vk << 16));
        }
        pthread_mutex_unlock(&hk_lock);
        poll(&p, 1, 50);
    }
    return NULL;
}

static void grab(Display *d, KeyCode code, unsigned int xmods, int on)
{
    unsigned int variants[4] = { 0, LockMask, numlock_mask, LockMask | numlock_mask };
    Window root = DefaultRootWindow(d);
    for (int i = 0; i < 4; i++) {
        if (on) XGrabKey(d, code, xmods | variants[i], root, False, GrabModeAsync, GrabModeAsync);
        else XUngrabKey(d, code, xmods | variants[i], root);
    }
}

int RegisterHotKey(void *hwnd, int id, unsigned int mods, unsigned int vk)
{
    int ok = 0;
    pthread_mutex_lock(&hk_lock);
    if (!hk_dpy && (hk_dpy = x11_open())) {
        pthread_t t;
        numlock_mask = find_numlock(hk_dpy);
        XSelectInput(hk_dpy, DefaultRootWindow(hk_dpy), KeyPressMask);
        pthread_create(&t, NULL, hotkey_loop, NULL);
        pthread_detach(t);
    }
    KeySym sym = vk_keysym(vk);
    KeyCode code = hk_dpy && sym != NoSymbol ? XKeysymToKeycode(hk_dpy, sym) : 0;
    unsigned int xmods = ((mods & 1) ? Mod1Mask : 0) | ((mods & 2) ? ControlMask : 0) |
                         ((mods & 4) ? ShiftMask : 0) | ((mods & 8) ? Mod4Mask : 0);
    Hotkey *h;
    for (h = hotkeys; h; h = h->next)
        if (h->code == code && h->xmods == xmods) break;   /* taken in this process */
    if (code && !h) {
        int before = x11_errors(hk_dpy);
        grab(hk_dpy, code, xmods, 1);
        if (x11_failed(hk_dpy, before)) {                  /* BadAccess: another client has it */
            grab(hk_dpy, code, xmods, 0);
            XSync(hk_dpy, False);
        } else {
            h = calloc(1, sizeof *h);
            h->hwnd = (Window)hwnd;
            h->id = id;
            h->mods = mods & 0xF;
            h->vk = vk;
            h->code = code;
            h->xmods = xmods;
            h->next = hotkeys;
            hotkeys = h;
            ok = 1;
        }
    }
    pthread_mutex_unlock(&hk_lock);
    return ok;
}

int UnregisterHotKey(int hwnd, int id)
{
    int ok = 0;
    pthread_mutex_lock(&hk_lock);
    for (Hotkey **p = &hotkeys; *p;) {
        Hotkey *h = *p;
        if (h->hwnd == (Window)(unsigned int)hwnd && h->id == id) {
            grab(hk_dpy, h->code, h->xmods, 0);
            *p = h->next;
            free(h);
            ok = 1;
        } else p = &h->next;
    }
    if (ok) XSync(hk_dpy, False);
    pthread_mutex_unlock(&hk_lock);
    return ok;
}
