/* Stands in for the Windows hhctrl.ocx call the product declares (007: HtmlHelpA in the Help command). Built as
   libhhctrl.ocx.so beside the assemblies, where Mono looks for "hhctrl.ocx". */

/* hhctrl.ocx HtmlHelpA: there is no HTML Help viewer here, so no help window opens; answers 0 (no window). */
int HtmlHelpA(int hwndCaller, const char *pszFile, int uCommand, int dwData)
{
    (void)hwndCaller; (void)pszFile; (void)uCommand; (void)dwData;
    return 0;
}
