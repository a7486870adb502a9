/* Stand-in for Windows' gdi32.dll on X11 (Xlib and libgdiplus), with the calls ScrnSnap makes:
   CreateCompatibleDC, CreateCompatibleBitmap, SelectObject, BitBlt, DeleteDC and DeleteObject.
   An HBITMAP is a libgdiplus GpBitmap* (Image.FromHbitmap takes it); a memory DC is a small
   record of the bitmap selected into it. BitBlt copies what is on the screen under a window DC
   from libuser32.so (X11DC_WindowOf) into the memory DC's bitmap, or into a Graphics whose HDC it
   is given (Graphics.GetHdc). Like Windows' BitBlt without CAPTUREBLT it leaves out layered
   windows: those with _NET_WM_WINDOW_OPACITY, which Mono sets for a Form's Opacity. */
#include <X11/Xlib.h>
#include <X11/Xutil.h>
#include <stdint.h>
#include <stdlib.h>
#include <string.h>
#include "x11dc.h"

typedef struct MemDc { GpImage *selected, *stock; struct MemDc *next; } MemDc;
static MemDc *memdcs;
static Display *dpy;

static MemDc *memdc(void *hdc)
{
    for (MemDc *m = memdcs; m; m = m->next)
        if (m == hdc) return m;
    return NULL;
}

void *CreateCompatibleBitmap(void *hdc, int width, int height)
{
    GpImage *bmp = NULL;
    (void)hdc;
    if (width <= 0 || height <= 0) return NULL;
    if (GdipCreateBitmapFromScan0(width, height, 0, PixelFormat32bppARGB, NULL, &bmp) != 0) return NULL;
    return bmp;
}

void *CreateCompatibleDC(void *hdc)
{
    MemDc *m = calloc(1, sizeof *m);
    (void)hdc;
    /* a new memory DC holds a 1x1 bitmap, as on Windows */
    m->selected = m->stock = CreateCompatibleBitmap(NULL, 1, 1);
    m->next = memdcs;
    memdcs = m;
    return m;
}

void *SelectObject(void *hdc, void *obj)
{
    MemDc *m = memdc(hdc);
    if (!m || !obj) return NULL;
    void *old = m->selected;
    m->selected = obj;
    return old;
}

int DeleteDC(void *hdc)
{
    for (MemDc **p = &memdcs; *p; p = &(*p)->next)
        if (*p == hdc) {
            MemDc *m = *p;
            *p = m->next;
            if (m->stock) GdipDisposeImage(m->stock);
            free(m);
            return 1;
        }
    return 0;
}

int DeleteObject(void *obj)
{
    return obj && GdipDisposeImage(obj) == 0;
}

static int has_opacity(Display *d, Window w)
{
    Atom type;
    int format;
    unsigned long n, after;
    unsigned char *data = NULL;
    if (XGetWindowProperty(d, w, XInternAtom(d, "_NET_WM_WINDOW_OPACITY", False), 0, 1, False,
                           AnyPropertyType, &type, &format, &n, &after, &data) != Success) return 0;
    if (data) XFree(data);
    return type != None;
}

/* Copies the image's pixels to argb (stride w) at (ox, oy). */
static void paste(XImage *img, uint32_t *argb, int w, int ox, int oy)
{
    for (int y = 0; y < img->height; y++)
        for (int x = 0; x < img->width; x++) {
            unsigned long p = XGetPixel(img, x, y);
            argb[(oy + y) * w + ox + x] = 0xFF000000u | (p & 0xFFFFFF);
        }
}

/* The screen's pixels in (sx, sy, w, h), black off the screen: the root, then every mapped
   top-level window that is not layered, bottom to top. */
static uint32_t *read_screen(int sx, int sy, int w, int h)
{
    if (!dpy && !(dpy = x11_open())) return NULL;
    uint32_t *argb = calloc((size_t)w * h, 4);
    for (int i = 0; i < w * h; i++) argb[i] = 0xFF000000u;
    Window root = DefaultRootWindow(dpy), r, parent, *kids = NULL;
    XWindowAttributes ra;
    unsigned int n = 0;
    XGetWindowAttributes(dpy, root, &ra);
    XQueryTree(dpy, root, &r, &parent, &kids, &n);
    for (int i = -1; i < (int)n; i++) {
        Window win = i < 0 ? root : kids[i];
        XWindowAttributes a = ra;
        int before = x11_errors(dpy);
        if (i >= 0) {
            if (!XGetWindowAttributes(dpy, win, &a) || x11_failed(dpy, before)) continue;
            if (a.map_state != IsViewable || a.class != InputOutput || a.depth != ra.depth) continue;
            if (has_opacity(dpy, win)) continue;
            a.x += a.border_width;
            a.y += a.border_width;
        } else a.x = a.y = 0;
        /* the part of the window inside the rectangle and on the screen */
        int x0 = sx > a.x ? sx : a.x, y0 = sy > a.y ? sy : a.y;
        int x1 = sx + w, y1 = sy + h;
        if (x1 > a.x + a.width) x1 = a.x + a.width;
        if (y1 > a.y + a.height) y1 = a.y + a.height;
        if (x0 < 0) x0 = 0;
        if (y0 < 0) y0 = 0;
        if (x1 > ra.width) x1 = ra.width;
        if (y1 > ra.height) y1 = ra.height;
        if (x1 <= x0 || y1 <= y0) continue;
        XImage *img = XGetImage(dpy, win, x0 - a.x, y0 - a.y, x1 - x0, y1 - y0, AllPlanes, ZPixmap);
        if (x11_failed(dpy, before) || !img) { if (img) XDestroyImage(img); continue; }
        paste(img, argb, w, x0 - sx, y0 - sy);
        XDestroyImage(img);
    }
    if (kids) XFree(kids);
    return argb;
}

int BitBlt(void *dst, int dx, int dy, int w, int h, void *src, int sx, int sy, unsigned int rop)
{
    (void)rop;   /* the program passes SRCCOPY */
    Window win = X11DC_WindowOf(src);
    if (!win || w <= 0 || h <= 0) return 0;
    if (!dpy && !(dpy = x11_open())) return 0;
    Window child;
    int wx = 0, wy = 0, before = x11_errors(dpy);
    XTranslateCoordinates(dpy, win, DefaultRootWindow(dpy), 0, 0, &wx, &wy, &child);
    if (x11_failed(dpy, before)) return 0;
    uint32_t *argb = read_screen(wx + sx, wy + sy, w, h);
    if (!argb) return 0;

    MemDc *m = memdc(dst);
    int ok = 0;
    if (m) {
        /* into the bitmap selected into the memory DC, clipped to it */
        unsigned int bw = 0, bh = 0;
        GdipGetImageWidth(m->selected, &bw);
        GdipGetImageHeight(m->selected, &bh);
        GpRect rect = { dx < 0 ? 0 : dx, dy < 0 ? 0 : dy, 0, 0 };
        rect.Width = (dx + w > (int)bw ? (int)bw : dx + w) - rect.X;
        rect.Height = (dy + h > (int)bh ? (int)bh : dy + h) - rect.Y;
        GpBitmapData data;
        if (rect.Width > 0 && rect.Height > 0 &&
            GdipBitmapLockBits(m->selected, &rect, ImageLockModeWrite, PixelFormat32bppARGB, &data) == 0) {
            for (int y = 0; y < rect.Height; y++)
                memcpy((char *)data.Scan0 + (size_t)y * data.Stride,
                       argb + (size_t)(rect.Y - dy + y) * w + (rect.X - dx), (size_t)rect.Width * 4);
            GdipBitmapUnlockBits(m->selected, &data);
            ok = 1;
        }
    } else {
        /* an HDC from Graphics.GetHdc is its GpGraphics, busy until released: release it, draw,
           and take it again for the caller's ReleaseHdc */
        GpGraphics *g = dst;
        GpImage *bmp = NULL;
        void *hdc = NULL;
        int mode = 0;
        if (GdipReleaseDC(g, dst) == 0) {
            if (GdipCreateBitmapFromScan0(w, h, w * 4, PixelFormat32bppARGB, argb, &bmp) == 0) {
                GdipGetCompositingMode(g, &mode);
                GdipSetCompositingMode(g, 1);   /* SourceCopy */
                ok = GdipDrawImageRectI(g, bmp, dx, dy, w, h) == 0;
                GdipSetCompositingMode(g, mode);
                GdipDisposeImage(bmp);
            }
            GdipGetDC(g, &hdc);
        }
    }
    free(argb);
    return ok;
}
