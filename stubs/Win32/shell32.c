/* Stands in for the Windows shell32.dll call the product declares (007: ShellExecuteA for the About box's mail and
   web links). Built as libshell32.so beside the assemblies, where Mono looks for "shell32.dll". */
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <unistd.h>
#include <sys/types.h>
#include <sys/wait.h>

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
