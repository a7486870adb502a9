/* Shared by the user32 and gdi32 stand-ins (libuser32.so, libgdi32.so): the libgdiplus calls they
   make, the window device contexts that libuser32 hands out and libgdi32 reads, and a chained X
   error handler that keeps errors on the stand-ins' own Display connections from reaching Mono's. */
#ifndef X11DC_H
#define X11DC_H

#include <X11/Xlib.h>

/* libgdiplus (/usr/lib/libgdiplus.so): a Graphics and an HDC are both a GpGraphics*, an HBITMAP a
   GpBitmap*. */
typedef void GpGraphics;
typedef void GpImage;
typedef struct { int X, Y, Width, Height; } GpRect;
typedef struct { unsigned int Width, Height; int Stride, PixelFormat; void *Scan0; unsigned long Reserved; } GpBitmapData;
#define PixelFormat32bppARGB 0x0026200A
#define ImageLockModeWrite 2
int GdipCreateFromXDrawable_linux(Drawable d, Display *dpy, GpGraphics **graphics);
int GdipDeleteGraphics(GpGraphics *graphics);
int GdipGetDC(GpGraphics *graphics, void **hdc);
int GdipReleaseDC(GpGraphics *graphics, void *hdc);
int GdipCreateBitmapFromScan0(int width, int height, int stride, int format, void *scan0, GpImage **bitmap);
int GdipGetImageWidth(GpImage *image, unsigned int *width);
int GdipGetImageHeight(GpImage *image, unsigned int *height);
int GdipBitmapLockBits(GpImage *bitmap, const GpRect *rect, unsigned int flags, int format, GpBitmapData *data);
int GdipBitmapUnlockBits(GpImage *bitmap, GpBitmapData *data);
int GdipDisposeImage(GpImage *image);
int GdipDrawImageRectI(GpGraphics *graphics, GpImage *image, int x, int y, int width, int height);
int GdipGetCompositingMode(GpGraphics *graphics, int *mode);
int GdipSetCompositingMode(GpGraphics *graphics, int mode);

/* Exported by libuser32.so: the window a DC from GetWindowDC paints on; 0 when hdc is none. */
Window X11DC_WindowOf(void *hdc);

/* Errors on our own connections are counted per connection; others go to the handler that was
   there before (Mono's). */
static Display *x11_mine[4];
static volatile int x11_errs[4];
static XErrorHandler x11_prev_handler;

static int x11_on_error(Display *d, XErrorEvent *e)
{
    for (int i = 0; i < 4; i++)
        if (x11_mine[i] == d) {
            x11_errs[i]++;
            return 0;
        }
    return x11_prev_handler ? x11_prev_handler(d, e) : 0;
}

/* The count of errors on d so far, for x11_failed. */
static inline int x11_errors(Display *d)
{
    for (int i = 0; i < 4; i++)
        if (x11_mine[i] == d) return x11_errs[i];
    return 0;
}

/* Opens a connection of our own (DISPLAY) and registers it with the error handler. */
static Display *x11_open(void)
{
    static int handler_set;
    XInitThreads();
    Display *d = XOpenDisplay(NULL);
    if (!d)
        return NULL;
    for (int i = 0; i < 4; i++)
        if (!x11_mine[i]) { x11_mine[i] = d; x11_errs[i] = 0; break; }
    if (!handler_set) {
        handler_set = 1;
        x11_prev_handler = XSetErrorHandler(x11_on_error);
    }
    return d;
}

static inline void x11_close(Display *d)
{
    for (int i = 0; i < 4; i++)
        if (x11_mine[i] == d) x11_mine[i] = NULL;
    XCloseDisplay(d);
}

/* Makes the pending requests and reports whether any failed since the count was `before`. */
static inline int x11_failed(Display *d, int before)
{
    XSync(d, False);
    return x11_errors(d) != before;
}

#endif
