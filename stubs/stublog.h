/* Shared by the stand-ins (the .c files of stubs/): stub_log appends one tab-separated line, what a Windows call was asked, to the
 * file named by the STUBS_LOG environment variable (default /tmp/stubs.log), the log the programs/ stand-ins write too.
 * errno is kept, so a stand-in may set its Win32 error code before logging. */
#include <errno.h>
#include <stdarg.h>
#include <stdio.h>
#include <stdlib.h>

static void stub_log(const char *fmt, ...)
{
    int saved = errno;
    const char *path = getenv("STUBS_LOG");
    FILE *f = fopen(path && *path ? path : "/tmp/stubs.log", "a");
    if (f) {
        va_list ap;
        va_start(ap, fmt);
        vfprintf(f, fmt, ap);
        va_end(ap);
        fputc('\n', f);
        fclose(f);
    }
    errno = saved;
}
