/*
 * Stand-in for the display's gamma ramp: the four Windows calls that src/ScreenBrightnessAdjustement.vb
 * declares (user32 GetDC/ReleaseDC, gdi32 GetDeviceGammaRamp/SetDeviceGammaRamp), for Mono where
 * Windows' DLLs can't be had. It drives no display: the screen's ramp lives in a text file, one line
 * an entry, "red green blue", at $GAMMA_RAMP_FILE, else gamma-ramp.txt in the working directory.
 * A missing file reads as the neutral ramp (entry j = j * 256).
 */
#include <stdio.h>
#include <stdlib.h>

static const char *ramp_file(void)
{
    const char *path = getenv("GAMMA_RAMP_FILE");
    return path && *path ? path : "gamma-ramp.txt";
}

/* The one screen has one device context. */
void *GetDC(void *window)
{
    (void)window;
    return (void *)1;
}

int ReleaseDC(void *window, void *context)
{
    (void)window;
    (void)context;
    return 1;
}

/* ramp: 256 red entries, then 256 green, then 256 blue, as the RAMP structure lays them out. */
int GetDeviceGammaRamp(void *context, unsigned short ramp[3][256])
{
    FILE *file = fopen(ramp_file(), "r");
    int ok = 1;
    (void)context;
    for (int j = 0; j < 256; j++) {
        if (!file)
            ramp[0][j] = ramp[1][j] = ramp[2][j] = j * 256;
        else if (fscanf(file, "%hu %hu %hu", &ramp[0][j], &ramp[1][j], &ramp[2][j]) != 3)
            ok = 0;
    }
    if (file)
        fclose(file);
    return ok;
}

int SetDeviceGammaRamp(void *context, const unsigned short ramp[3][256])
{
    FILE *file = fopen(ramp_file(), "w");
    (void)context;
    if (!file)
        return 0;
    for (int j = 0; j < 256; j++)
        fprintf(file, "%hu %hu %hu\n", ramp[0][j], ramp[1][j], ramp[2][j]);
    return fclose(file) == 0;
}
