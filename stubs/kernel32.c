/* Stand-in for kernel32 LoadLibraryA / FreeLibrary as 002 ProgressDialog.cs declares them (int module handles):
 * it loads the module for the progress dialog's animation. LoadLibraryA loads the named library with dlopen, from
 * the name as given (the product passes its hidden-string stand-in, a decimal number), and answers with a small
 * handle number, since the declared int can't hold a 64-bit one; 0 and error 126 (ERROR_MOD_NOT_FOUND) when it can't
 * be loaded. FreeLibrary unloads it. */
#include <dlfcn.h>
#include <errno.h>
#include <stddef.h>

static void *modules[64];

int LoadLibraryA(const char *name)
{
    void *handle = name ? dlopen(name, RTLD_NOW) : NULL;
    for (int i = 0; handle && i < 64; i++)
        if (!modules[i]) {
            modules[i] = handle;
            return i + 1;
        }
    if (handle)
        dlclose(handle);
    errno = 126;
    return 0;
}

int FreeLibrary(int module)
{
    if (module < 1 || module > 64 || !modules[module - 1]) {
        errno = 6;  /* ERROR_INVALID_HANDLE */
        return 0;
    }
    dlclose(modules[module - 1]);
    modules[module - 1] = NULL;
    return 1;
}
