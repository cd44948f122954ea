/* Stands in for the Windows user32.dll calls the product declares (007: SetWindowLong in MergePDFs and the element
   browser, SystemParametersInfo in the export dialog). Built as libuser32.so beside the assemblies, where Mono looks
   for "user32". */

/* user32 SetWindowLongA(hWnd, GWL_HWNDPARENT = -8, owner): makes a window owned by another. The windows here are
   Mono's, which take no owner from outside, so the window stays as it is (shown, not owned); answers 0, no
   previous value. */
int SetWindowLongA(int hWnd, int nIndex, int dwNewLong)
{
    (void)hWnd; (void)nIndex; (void)dwNewLong;
    return 0;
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

