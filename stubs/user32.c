/* Stand-in for user32 DestroyIcon as 001 IconHelper.cs declares it (an IntPtr handle; 004 IconExtractor.vb the same):
 * the Duplicate Files Finder's drive list destroys each icon of the shell32 stand-in's SHGetFileInfo once its image
 * list holds a copy. On Mono an HICON is a libgdiplus bitmap (see shell32.c), so it is disposed with libgdiplus.
 * Nonzero on success; 0 and error 1402 (ERROR_INVALID_CURSOR_HANDLE) for a null handle or a failed dispose. */
#include <dlfcn.h>
#include <errno.h>
#include <stddef.h>

int DestroyIcon(void *icon)
{
    static void *gdiplus;
    if (!gdiplus)
        gdiplus = dlopen("libgdiplus.so.0", RTLD_LAZY);  /* the library Mono's System.Drawing uses */
    int (*dispose)(void *) = gdiplus ? dlsym(gdiplus, "GdipDisposeImage") : NULL;
    if (!icon || !dispose || dispose(icon)) {
        errno = 1402;
        return 0;
    }
    return 1;
}
