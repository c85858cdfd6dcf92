/* Stand-in for the Windows desktop (user32.dll), not a rebuild of it: under Mono, LantaZa's
 * Declare ... Lib "user32" calls load libuser32.so from the exe's folder. Each call writes one
 * line to standard error and reports success, so the program runs without a Windows desktop. */
#include <stdio.h>

#define SPI_SETDESKWALLPAPER 20

int SystemParametersInfo(int uAction, int uParam, const char *lpvParam, int fuWinIni)
{
    if (uAction != SPI_SETDESKWALLPAPER)
        return 0;
    fprintf(stderr, "user32: SystemParametersInfo wallpaper %s\n", lpvParam);
    fflush(stderr);
    return 1;
}

int RegisterHotKey(void *hwnd, int id, unsigned int fsModifiers, unsigned int vk)
{
    fprintf(stderr, "user32: RegisterHotKey id %d modifiers %u key %u\n", id, fsModifiers, vk);
    fflush(stderr);
    return 1;
}

int UnregisterHotKey(void *hwnd, int id)
{
    fprintf(stderr, "user32: UnregisterHotKey id %d\n", id);
    fflush(stderr);
    return 1;
}
