/*
 * Stand-in for the Windows host, not Windows itself: the kernel32, gdi32 and user32 entry points
 * that Virtual Font Folder calls, so that it runs under Mono on a machine without Windows.
 * src/App.config maps the Windows library names to this library (libwinstub.so), which
 * stubs/windows.sh builds.
 */
#include <stdlib.h>
#include <string.h>
#include <unistd.h>

/* The locale this stand-in Windows is set to: en-US. */
int GetSystemDefaultLCID(void)
{
    return 1033;
}

/* The number of fonts loaded: 1 when every '|'-separated path in the argument names a readable
 * file, else 0. A Type 1 font comes as "pfm|pfb". */
static int fonts_in(const char *files)
{
    char *copy, *part, *rest;
    int loaded = 1;

    if (files == NULL || *files == '\0')
        return 0;
    copy = strdup(files);
    for (part = strtok_r(copy, "|", &rest); part != NULL; part = strtok_r(NULL, "|", &rest))
        if (access(part, R_OK) != 0)
            loaded = 0;
    free(copy);
    return loaded;
}

int AddFontResourceA(const char *files)
{
    return fonts_in(files);
}

int RemoveFontResourceA(const char *files)
{
    return fonts_in(files);
}

/* There are no other windows to tell of a font change: both answer success. */
void *SendMessageA(void *hwnd, int msg, void *wparam, void *lparam)
{
    return NULL;
}

void *SendMessageTimeoutA(void *hwnd, int msg, void *wparam, void *lparam, int flags, int timeout,
                          int result)
{
    return (void *)1;
}
