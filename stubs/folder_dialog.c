/*
 * Stand-in for the Windows shell's folder dialog, which this machine lacks: the four functions
 * that src/ClassBroseForFolder.vb declares from shell32.dll, user32.dll and ole32.dll, built as
 * libshell32.so, libuser32.so and libole32.so for Mono to find on LD_LIBRARY_PATH.
 * The dialog asks in the terminal: it writes the title and the preselected folder to standard
 * error and reads one line from standard input. An empty line takes the preselected folder, any
 * other line is the folder chosen, end of input is Cancel.
 */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <unistd.h>

#define MAX_PATH 260
#define BFFM_INITIALIZED 1
#define BFFM_SETSELECTIONA (0x400 + 102)

typedef int (*BFFCALLBACK)(void *hWnd, int uMsg, intptr_t lParam, intptr_t lpData);

/* Laid out as ClassBroseForFolder's BROWSEINFO: ANSI strings, pidlRoot an Integer. */
typedef struct {
    void *hOwner;
    int pidlRoot;
    char *pszDisplayName;
    char *lpszTitle;
    int ulFlags;
    BFFCALLBACK lpfn;
    intptr_t lParam;
    int iImage;
} BROWSEINFO;

/* What a dialog handle points to: the folder selected in it. */
typedef struct {
    char selection[MAX_PATH];
} Dialog;

int SendMessageA(void *hWnd, int uMsg, int wParam, intptr_t lpData)
{
    if (uMsg == BFFM_SETSELECTIONA && wParam == 1 && lpData) {
        strncpy(((Dialog *)hWnd)->selection, (const char *)lpData, MAX_PATH - 1);
        ((Dialog *)hWnd)->selection[MAX_PATH - 1] = '\0';
    }
    return 0;
}

/* Returns a pidl that holds the chosen path, or NULL on Cancel. */
void *SHBrowseForFolder(BROWSEINFO *lpBrowseInfo)
{
    Dialog dialog = {""};
    char line[MAX_PATH], c;
    size_t length = 0;
    ssize_t got;

    if (lpBrowseInfo->lpfn)
        lpBrowseInfo->lpfn(&dialog, BFFM_INITIALIZED, 0, lpBrowseInfo->lParam);
    fprintf(stderr, "%s\n[%s]: ", lpBrowseInfo->lpszTitle ? lpBrowseInfo->lpszTitle : "", dialog.selection);

    /* Read byte by byte so nothing past the line is taken from standard input. */
    while ((got = read(0, &c, 1)) == 1 && c != '\n')
        if (length < MAX_PATH - 1)
            line[length++] = c;
    if (got != 1 && length == 0)
        return NULL;
    line[length] = '\0';
    return strdup(length ? line : dialog.selection);
}

int SHGetPathFromIDList(void *pidl, char *pszPath)
{
    if (!pidl)
        return 0;
    strncpy(pszPath, (const char *)pidl, MAX_PATH - 1);
    pszPath[MAX_PATH - 1] = '\0';
    return 1;
}

void CoTaskMemFree(void *pv)
{
    free(pv);
}
