/* Stand-in for Windows' user32.dll under Mono, built as libuser32.so: the calls that the program's
   Cvideo and GUI make, and the window and clipboard calls that the avicap32 stand-in makes.
   A window here is a handle and the procedure that answers its messages; the clipboard holds one
   libgdiplus bitmap; a device context is a libgdiplus graphics on the control's X window. */
#include <stdint.h>
#include <X11/Xlib.h>

typedef intptr_t (*WNDPROC)(void *hwnd, unsigned int msg, uintptr_t wParam, intptr_t lParam);

int GdipCreateFromXDrawable_linux(Drawable drawable, Display *display, void **graphics);
int GdipDeleteGraphics(void *graphics);
int GdipDisposeImage(void *image);

#define GWLP_WNDPROC (-4)
#define WM_DESTROY 2
#define CF_BITMAP 2
#define MAX_WINDOWS 64

static struct { void *hwnd; WNDPROC proc; } windows[MAX_WINDOWS];
static void *clipboard_bitmap;
static Display *display;

/* The slot of hwnd; with NULL, a free slot. -1 when there is none. */
static int slot(void *hwnd)
{
    for (int i = 0; i < MAX_WINDOWS; i++)
        if (windows[i].hwnd == hwnd)
            return i;
    return -1;
}

intptr_t SetWindowLongPtrA(void *hwnd, int index, intptr_t value)
{
    int i = slot(hwnd);
    if (i < 0)
        i = slot(NULL);
    if (index != GWLP_WNDPROC || !hwnd || i < 0)
        return 0;
    WNDPROC old = windows[i].proc;
    windows[i].hwnd = hwnd;
    windows[i].proc = (WNDPROC)value;
    return (intptr_t)old;
}

intptr_t SendMessageA(void *hwnd, unsigned int msg, uintptr_t wParam, intptr_t lParam)
{
    int i = hwnd ? slot(hwnd) : -1;
    return i < 0 ? 0 : windows[i].proc(hwnd, msg, wParam, lParam);
}

int DestroyWindow(void *hwnd)
{
    int i = hwnd ? slot(hwnd) : -1;
    if (i < 0)
        return 0;
    windows[i].proc(hwnd, WM_DESTROY, 0, 0);
    windows[i].hwnd = NULL;
    return 1;
}

int OpenClipboard(void *hwnd)
{
    return 1;
}

int CloseClipboard(void)
{
    return 1;
}

/* The clipboard takes the bitmap and frees the one it held. */
void *SetClipboardData(unsigned int format, void *data)
{
    if (format != CF_BITMAP)
        return NULL;
    if (clipboard_bitmap)
        GdipDisposeImage(clipboard_bitmap);
    return clipboard_bitmap = data;
}

void *GetClipboardData(unsigned int format)
{
    return format == CF_BITMAP ? clipboard_bitmap : NULL;
}

void *GetDC(Window hwnd)
{
    void *graphics = NULL;
    if (!display)
        display = XOpenDisplay(NULL);
    if (!display || GdipCreateFromXDrawable_linux(hwnd, display, &graphics) != 0)
        return NULL;
    return graphics;
}

int ReleaseDC(Window hwnd, void *hdc)
{
    if (!hdc)
        return 0;
    GdipDeleteGraphics(hdc);
    XFlush(display);
    return 1;
}
