/* Stand-in for Windows' avicap32.dll under Mono, built as libavicap32.so: not a camera driver, but
   a capture window with one camera, device 0 (another number does not connect). Each grab reads
   the frame from the image file that CAMERA_FRAME names, else from stubs/frame.png; the source and
   format dialogs are a line on standard error. Messages reach the window through the user32
   stand-in, and a copied frame goes to its clipboard. */
#include <iconv.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

int GdipCreateBitmapFromFile(const unsigned short *filename, void **bitmap);
int GdipCloneImage(void *image, void **clone);
int GdipDisposeImage(void *image);
intptr_t SetWindowLongPtrA(void *hwnd, int index, intptr_t value);
int OpenClipboard(void *hwnd);
void *SetClipboardData(unsigned int format, void *data);
int CloseClipboard(void);

#define GWLP_WNDPROC (-4)
#define WM_DESTROY 2
#define CF_BITMAP 2
#define WM_CAP_START 0x400
#define WM_CAP_DRIVER_CONNECT (WM_CAP_START + 10)
#define WM_CAP_DRIVER_DISCONNECT (WM_CAP_START + 11)
#define WM_CAP_EDIT_COPY (WM_CAP_START + 30)
#define WM_CAP_DLG_VIDEOFORMAT (WM_CAP_START + 41)
#define WM_CAP_DLG_VIDEOSOURCE (WM_CAP_START + 42)
#define WM_CAP_SET_PREVIEW (WM_CAP_START + 50)
#define WM_CAP_SET_PREVIEWRATE (WM_CAP_START + 52)
#define WM_CAP_SET_SCALE (WM_CAP_START + 53)
#define WM_CAP_GRAB_FRAME_NOSTOP (WM_CAP_START + 61)

struct capture {
    int connected;
    void *frame;
};

static void *read_frame(void)
{
    const char *path = getenv("CAMERA_FRAME");
    unsigned short wide[4096] = {0};
    char *in, *out = (char *)wide;
    size_t inleft, outleft = sizeof wide - sizeof wide[0];
    void *bitmap = NULL;
    iconv_t utf16 = iconv_open("UTF-16LE", "UTF-8");
    if (!path || !*path)
        path = DEFAULT_FRAME;
    in = (char *)path;
    inleft = strlen(path);
    iconv(utf16, &in, &inleft, &out, &outleft);
    iconv_close(utf16);
    GdipCreateBitmapFromFile(wide, &bitmap);
    return bitmap;
}

static intptr_t capture_proc(void *hwnd, unsigned int msg, uintptr_t wParam, intptr_t lParam)
{
    struct capture *cap = hwnd;
    void *copy = NULL;
    switch (msg) {
    case WM_CAP_DRIVER_CONNECT:
        return cap->connected = wParam == 0;
    case WM_CAP_DRIVER_DISCONNECT:
        cap->connected = 0;
        return 1;
    case WM_CAP_SET_PREVIEW:
    case WM_CAP_SET_PREVIEWRATE:
    case WM_CAP_SET_SCALE:
        return cap->connected;
    case WM_CAP_GRAB_FRAME_NOSTOP:
        if (!cap->connected)
            return 0;
        if (cap->frame)
            GdipDisposeImage(cap->frame);
        cap->frame = read_frame();
        return cap->frame != NULL;
    case WM_CAP_EDIT_COPY:
        if (!cap->frame || GdipCloneImage(cap->frame, &copy) != 0)
            return 0;
        OpenClipboard(hwnd);
        SetClipboardData(CF_BITMAP, copy);
        CloseClipboard();
        return 1;
    case WM_CAP_DLG_VIDEOSOURCE:
    case WM_CAP_DLG_VIDEOFORMAT:
        if (cap->connected)
            fprintf(stderr, "avicap32 stand-in: Video %s dialog\n", msg == WM_CAP_DLG_VIDEOSOURCE ? "Source" : "Format");
        return cap->connected;
    case WM_DESTROY:
        if (cap->frame)
            GdipDisposeImage(cap->frame);
        free(cap);
        return 0;
    }
    return 0;
}

void *capCreateCaptureWindowA(const char *name, unsigned int style, int x, int y, int width, int height,
                              void *parent, int id)
{
    struct capture *cap = calloc(1, sizeof *cap);
    SetWindowLongPtrA(cap, GWLP_WNDPROC, (intptr_t)capture_proc);
    return cap;
}
