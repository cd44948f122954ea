/* Stands in for the Win32 functions the product declares from user32, shell32 and hhctrl.ocx, which Linux lacks:
   Mono's dllmap (Win32.dll.config, copied beside each assembly that imports Win32.targets) points those DLL names
   at this library, built by the same build. */
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <unistd.h>
#include <sys/types.h>
#include <sys/wait.h>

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

/* hhctrl.ocx HtmlHelpA: there is no HTML Help viewer here, so no help window opens; answers 0 (no window). */
int HtmlHelpA(int hwndCaller, const char *pszFile, int uCommand, int dwData)
{
    (void)hwndCaller; (void)pszFile; (void)uCommand; (void)dwData;
    return 0;
}

static int on_path(const char *name)
{
    const char *path = getenv("PATH");
    char buf[4096];
    while (path && *path) {
        const char *end = strchr(path, ':');
        size_t len = end ? (size_t)(end - path) : strlen(path);
        if (len > 0 && len + strlen(name) + 2 < sizeof buf) {
            memcpy(buf, path, len);
            buf[len] = '/';
            strcpy(buf + len + 1, name);
            if (access(buf, X_OK) == 0) return 1;
        }
        path = end ? end + 1 : NULL;
    }
    return 0;
}

/* shell32 ShellExecuteA(hWnd, "open", file or URL, ...): opens it with the desktop's opener (xdg-open), started apart
   from this process. Answers more than 32 when started, 31 (no association) when there is no opener or the
   operation is not "open", 2 when no file is given. */
int ShellExecuteA(int hWnd, const char *lpOperation, const char *lpFile, const char *lpParameters, const char *lpDirectory, int nShowCmd)
{
    pid_t pid;
    (void)hWnd; (void)lpParameters; (void)nShowCmd;
    if (!lpFile || !*lpFile) return 2;
    if (lpOperation && *lpOperation && strcasecmp(lpOperation, "open") != 0) return 31;
    if (!on_path("xdg-open")) return 31;
    pid = fork();
    if (pid < 0) return 8;
    if (pid == 0) {
        if (fork() == 0) {
            if (lpDirectory && *lpDirectory && chdir(lpDirectory) != 0) _exit(127);
            execlp("xdg-open", "xdg-open", lpFile, (char *)0);
            _exit(127);
        }
        _exit(0);
    }
    waitpid(pid, NULL, 0);
    return 42;
}
