/* Stands in for the Windows user32.dll calls the product declares (007: SetWindowLong in MergePDFs and the element
   browser, SystemParametersInfo in the export dialog). Built as libuser32.so beside the assemblies, where Mono looks
   for "user32". */

/* user32 SetWindowLongA(hWnd, GWL_HWNDPARENT = -8, owner): makes a window owned by another. The windows here are
   Mono's, which take no owner from outside, so the window stays as it is (shown, not owned); the value is kept for
   the window and index, and the call answers the one kept before (0 the first time). */
static struct { int hWnd, nIndex, value; } window_longs[256];
static int window_long_count = 0;

int SetWindowLongA(int hWnd, int nIndex, int dwNewLong)
{
    int i, previous;
    for (i = 0; i < window_long_count; i++)
        if (window_longs[i].hWnd == hWnd && window_longs[i].nIndex == nIndex) break;
    if (i == window_long_count) {
        if (window_long_count == 256) return 0;
        window_longs[window_long_count].hWnd = hWnd;
        window_longs[window_long_count].nIndex = nIndex;
        window_longs[window_long_count++].value = 0;
    }
    previous = window_longs[i].value;
    window_longs[i].value = dwNewLong;
    return previous;
}

/* user32 SystemParametersInfo for the font smoothing switch (SPI_GETFONTSMOOTHING 0x4A, SPI_SETFONTSMOOTHING 0x4B):
   the setting is kept here for the process; other actions are not known and answer FALSE. */
static unsigned int font_smoothing = 1;

int SystemParametersInfo(unsigned int uiAction, unsigned int uiParam, unsigned int *pvParam, unsigned int fWinIni)
{
    (void)fWinIni;
    if (uiAction == 0x4A && pvParam) { *pvParam = font_smoothing; return 1; }
    if (uiAction == 0x4B) { font_smoothing = uiParam ? 1 : 0; return 1; }
    return 0;
}

