/* Stand-in for shell32.dll (ShellExecuteA, ShellExecuteEx as 004/005 declare them): records on
   stderr what the shell was asked to do and answers success; it opens nothing. */
#include <stdio.h>

#define S(s) ((s) ? (s) : "")

int ShellExecuteA(int hwnd, const char *op, const char *file, const char *params, const char *dir, int show)
{
    fprintf(stderr, "shell32: ShellExecuteA(\"%s\", \"%s\", \"%s\", \"%s\", %d)\n", S(op), S(file), S(params), S(dir), show);
    return 42; /* above 32: success */
}

typedef struct {
    int cbSize, fMask;
    void *hwnd;
    const char *lpVerb, *lpFile, *lpParameters, *lpDirectory;
    int nShow;
    void *hInstApp;
} SHELLEXECUTEINFO; /* leading fields of the Win32 layout */

int ShellExecuteEx(SHELLEXECUTEINFO *info)
{
    fprintf(stderr, "shell32: ShellExecuteEx(\"%s\", \"%s\", %d)\n", S(info->lpVerb), S(info->lpFile), info->nShow);
    info->hInstApp = (void *)42;
    return 1;
}
