/* STAND-IN for the two user32.dll calls of Engine_2.BoostFor, and DestroyIcon of
 * XtraIconUserEngine, built here as libuser32.so. There are no windows to ask, so the foreground
 * window is the process whose id a try or a test writes, as decimal text, into the file
 * $HOME/foreground.pid; its handle is that process id. */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>

void *GetForegroundWindow(void)
{
    char path[4096];
    long pid = 0;
    const char *home = getenv("HOME");
    snprintf(path, sizeof path, "%s/foreground.pid", home ? home : ".");
    FILE *f = fopen(path, "r");
    if (f != NULL) {
        if (fscanf(f, "%ld", &pid) != 1)
            pid = 0;
        fclose(f);
    }
    return (void *)(intptr_t)pid;
}

uint32_t GetWindowThreadProcessId(void *hWnd, uint32_t *lpdwProcessId)
{
    if (lpdwProcessId != NULL)
        *lpdwProcessId = (uint32_t)(intptr_t)hWnd;
    return (uint32_t)(intptr_t)hWnd;
}

/* Mono's Bitmap.GetHicon hands out a libgdiplus image as the icon handle, so destroying the icon
 * disposes that image. */
int GdipDisposeImage(void *image);

int DestroyIcon(void *hIcon)
{
    return GdipDisposeImage(hIcon) == 0;
}
