/*
 * Stand-in for Windows' winmm.dll joystick call (the joystick is a device, not to be had here).
 * Mono loads this library as libwinmm.so for DllImport("winmm.dll"). joyGetPosEx reports joystick 0
 * from the text file named by the environment variable JOYSTICK_FILE, which holds "x y buttons"
 * (x and y from 0 to 65535, centre 32767; buttons a bit mask), so a tester moves the stick by
 * writing that file. With the variable unset or the file missing or unreadable the stick is
 * unplugged.
 */
#include <stdio.h>
#include <stdlib.h>

#define JOYERR_NOERROR 0
#define JOYERR_UNPLUGGED 167

typedef struct {
    unsigned int dwSize, dwFlags, dwXpos, dwYpos, dwZpos, dwRpos, dwUpos, dwVpos;
    unsigned int dwButtons, dwButtonNumber, dwPOV, dwReserved1, dwReserved2;
} JOYINFOEX;

unsigned int joyGetPosEx(unsigned int uJoyID, JOYINFOEX *pji)
{
    const char *sFile = getenv("JOYSTICK_FILE");
    unsigned int x, y, buttons;
    FILE *f;
    int iRead;

    if (uJoyID != 0 || sFile == NULL || (f = fopen(sFile, "r")) == NULL)
        return JOYERR_UNPLUGGED;
    iRead = fscanf(f, "%u %u %u", &x, &y, &buttons);
    fclose(f);
    if (iRead != 3)
        return JOYERR_UNPLUGGED;
    pji->dwXpos = x;
    pji->dwYpos = y;
    pji->dwButtons = buttons;
    return JOYERR_NOERROR;
}
