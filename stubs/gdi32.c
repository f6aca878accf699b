/*
 * Stand-in for Windows' gdi32.dll, which this machine doesn't have. Built with gcc into
 * libgdi32.so beside each program that uses CommonUtility; CommonUtility.dll.config maps
 * gdi32.dll to it (Mono's own config maps gdi32.dll to libgdiplus). Only CreateCompatibleBitmap,
 * which Printing.GetImage calls: a blank 32-bit ARGB bitmap of the size asked for, made by
 * libgdiplus, whose pointer Mono's Image.FromHbitmap takes.
 */
#include <dlfcn.h>
#include <stddef.h>

typedef int (*create_bitmap_fn)(int, int, int, int, unsigned char *, void **);

#define PIXEL_FORMAT_32BPP_ARGB 0x26200A

void *CreateCompatibleBitmap(void *hdc, int width, int height)
{
    static create_bitmap_fn create;
    void *bitmap = NULL;
    (void)hdc;
    if (!create) {
        void *gdiplus = dlopen("libgdiplus.so.0", RTLD_LAZY);
        if (gdiplus)
            create = (create_bitmap_fn)dlsym(gdiplus, "GdipCreateBitmapFromScan0");
    }
    if (!create || create(width, height, 0, PIXEL_FORMAT_32BPP_ARGB, NULL, &bitmap) != 0)
        return NULL;
    return bitmap;
}
