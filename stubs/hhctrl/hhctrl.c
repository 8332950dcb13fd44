/* Stand-in for HTML Help (hhctrl.ocx, a Windows DLL Mono can't load). The build makes it a
 * shared library named hhctrl.ocx beside vbn169.exe, where Mono finds it for Form1's Declare.
 * HtmlHelpA shows no window: it reports on standard error the help file and command it was
 * asked for and, like HTML Help, returns 0 (no help window) when that file can't be opened. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

int HtmlHelpA(int hwndCaller, const char *pszFile, unsigned int uCommand, int dwData)
{
    char *path;
    FILE *fp;
    int found = 0;

    if (pszFile == NULL) pszFile = "";
    /* the program builds its paths with '\' */
    path = strdup(pszFile);
    if (path != NULL) {
        for (char *p = path; *p; p++)
            if (*p == '\\') *p = '/';
        fp = fopen(path, "rb");
        if (fp != NULL) {
            found = 1;
            fclose(fp);
        }
    }
    fprintf(stderr, "hhctrl stand-in: HtmlHelpA file=\"%s\" command=%u data=%d: %s\n",
            path != NULL ? path : pszFile, uCommand, dwData, found ? "found" : "not found");
    fflush(stderr);
    free(path);
    /* no help window: the caller's window stands for it */
    return found ? (hwndCaller != 0 ? hwndCaller : 1) : 0;
}
