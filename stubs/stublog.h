/* Shared by the stand-ins for Windows' DLLs: each call writes one line to standard error,
   or appends it to the file that BIGCHAT_STUB_LOG names. */
#include <stdarg.h>
#include <stdio.h>
#include <stdlib.h>

static void stub_log(const char *format, ...)
{
    const char *path = getenv("BIGCHAT_STUB_LOG");
    FILE *out = path && *path ? fopen(path, "a") : stderr;
    va_list args;
    if (!out)
        return;
    va_start(args, format);
    vfprintf(out, format, args);
    va_end(args);
    fputc('\n', out);
    if (out != stderr)
        fclose(out);
}
