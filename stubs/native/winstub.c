/* Native stand-in for the two Windows API functions the engine calls (kernel32's lstrlenA and
   imagehlp's MakeSureDirectoryPathExists), mapped by Mono's <dllmap> in PelvaRen.exe.config. */
#include <string.h>
#include <sys/stat.h>
#include <errno.h>

int lstrlenA(const char *s)
{
    return s ? (int)strlen(s) : 0;
}

/* Makes every folder of the path up to its last separator; "\" counts as "/". */
int MakeSureDirectoryPathExists(const char *path)
{
    char buf[4096];
    size_t i, n = strlen(path);
    if (n >= sizeof buf) return 0;
    for (i = 0; i <= n; i++) buf[i] = path[i] == '\\' ? '/' : path[i];
    for (i = 1; i < n; i++) {
        if (buf[i] != '/') continue;
        buf[i] = 0;
        if (mkdir(buf, 0777) != 0 && errno != EEXIST) return 0;
        buf[i] = '/';
    }
    return 1;
}
