/*
 * Stand-in for Windows' gdi32.dll, which this machine doesn't have. Built with gcc into
 * libgdi32.so beside each program that uses CommonUtility; CommonUtility.dll.config maps
 * gdi32.dll to it (Mono's own config maps gdi32.dll to libgdiplus). Only the calls that
 * Printing.GetImage makes: CreateCompatibleBitmap, a blank 32-bit ARGB bitmap of the size asked
 * for, made by libgdiplus, whose pointer Mono's Image.FromHbitmap takes (and copies); and
 * DeleteObject, which frees that bitmap.
 */
#include <dlfcn.h>
#include <stddef.h>

typedef int (*create_bitmap_fn)(int, int, int, int, unsigned char *, void **);
typedef int (*dispose_image_fn)(void *);

#define PIXEL_FORMAT_32BPP_ARGB 0x26200A

static void *gdiplus_function(const char *name)
{
    void *gdiplus = dlopen("libgdiplus.so.0", RTLD_LAZY);
    return gdiplus ? dlsym(gdiplus, name) : NULL;
}

void *CreateCompatibleBitmap(void *hdc, int width, int height)
{
    static create_bitmap_fn create;
    void *bitmap = NULL;
    (void)hdc;
    if (!create)
        create = (create_bitmap_fn)gdiplus_function("GdipCreateBitmapFromScan0");
    if (!create || create(width, height, 0, PIXEL_FORMAT_32BPP_ARGB, NULL, &bitmap) != 0)
        return NULL;
    return bitmap;
}

/* Nonzero when the bitmap was freed, as Windows answers. */
int DeleteObject(void *object)
{
    static dispose_image_fn dispose;
    if (!dispose)
        dispose = (dispose_image_fn)gdiplus_function("GdipDisposeImage");
    return object != NULL && dispose != NULL && dispose(object) == 0;
}
