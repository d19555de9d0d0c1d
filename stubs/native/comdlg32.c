/* Stands in for comdlg32.dll (Windows) on Linux under Mono: the open and save file
 * dialogs of cCommonDlg (GetOpenFileNameA, GetSaveFileNameA, CommDlgExtendedError),
 * shown by Debian's `zenity --file-selection`. The environment variable PRJEDIT_ZENITY
 * names another program to run in its place (same arguments; it prints the chosen path
 * and exits 0, or exits 1 for Cancel), so that tests can answer the dialog.
 *
 * The chosen path goes back into lpstrFile with '\' separators, as Windows gives it. */
#define _GNU_SOURCE
#include <errno.h>
#include <fcntl.h>
#include <spawn.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/wait.h>
#include <unistd.h>

extern char **environ;

/* tagOPENFILENAME as Mono lays out the program's structure: Integer fields are 32 bits,
 * String fields are pointers to UTF-8 copies. Mono copies only up to the first NUL of
 * each string, so lpstrFilter holds just the first description (see filter_arg). */
typedef struct {
    int32_t lStructSize, hwndOwner, hInstance;
    char *lpstrFilter, *lpstrCustomFilter;
    int32_t nMaxCustFilter, iFilterIndex;
    char *lpstrFile;
    int32_t nMaxFile;
    char *lpstrFileTitle;
    int32_t nMaxFileTitle;
    char *lpstrInitialDir, *lpstrTitle;
    int32_t Flags;
    int16_t nFileOffset, nFileExtension;
    char *lpstrDefExt;
    int32_t lCustData, lpfnHook;
    char *lpTemplateName;
} OPENFILENAME_VB;

#define CDERR_DIALOGFAILURE 0xFFFF
#define FNERR_BUFFERTOOSMALL 0x3003

static int last_error;

/* "--file-filter=desc | pattern pattern" for each "desc\0pattern\0" pair. A pattern that
 * did not arrive is taken from the description's "(...)", leaving out "[...]" notes. */
static int filter_args(const char *filter, char **args, int max)
{
    int n = 0;
    for (const char *desc = filter; desc && *desc && n < max;) {
        const char *pat = desc + strlen(desc) + 1;
        char pattern[1024] = "", *arg;
        if (*pat)
            snprintf(pattern, sizeof pattern, "%s", pat);
        else {
            const char *open = strrchr(desc, '('), *close = open ? strchr(open, ')') : NULL;
            for (const char *p = open; close && ++p < close;) {
                if (*p == '[' && memchr(p, ']', close - p))
                    p = memchr(p, ']', close - p);
                else
                    strncat(pattern, p, 1);
            }
        }
        for (char *p = pattern; *p; p++)
            if (*p == ';')
                *p = ' ';
        if (*pattern && asprintf(&arg, "--file-filter=%s | %s", desc, pattern) > 0)
            args[n++] = arg;
        desc = *pat ? pat + strlen(pat) + 1 : NULL;
    }
    return n;
}

/* Runs the chooser and reads the path it prints; NULL on Cancel or failure. */
static char *choose(OPENFILENAME_VB *ofn, int save)
{
    const char *program = getenv("PRJEDIT_ZENITY");
    char *args[40], *title = NULL, *start = NULL, *path = NULL;
    int n = 0, fds[2];
    args[n++] = (char *)(program && *program ? program : "zenity");
    args[n++] = "--file-selection";
    if (save)
        args[n++] = "--save";
    if (ofn->lpstrTitle && asprintf(&title, "--title=%s", ofn->lpstrTitle) > 0)
        args[n++] = title;

    /* Start in lpstrInitialDir, at the name in lpstrFile unless that is a wildcard. */
    const char *dir = ofn->lpstrInitialDir ? ofn->lpstrInitialDir : "";
    const char *name = ofn->lpstrFile && !strpbrk(ofn->lpstrFile, "*?") ? ofn->lpstrFile : "";
    int absolute = *name == '/' || *name == '\\';
    if (*dir || *name) {
        if (asprintf(&start, "--filename=%s%s%s", absolute ? "" : dir,
                     *dir && !absolute ? "/" : "", name) < 0)
            start = NULL;
        for (char *p = start; p && *p; p++)
            if (*p == '\\')
                *p = '/';
        if (start)
            args[n++] = start;
    }
    int filters = filter_args(ofn->lpstrFilter, args + n, 30);
    n += filters;
    args[n] = NULL;

    posix_spawn_file_actions_t actions;
    pid_t pid;
    last_error = CDERR_DIALOGFAILURE;
    if (pipe2(fds, O_CLOEXEC) == 0) {
        posix_spawn_file_actions_init(&actions);
        posix_spawn_file_actions_adddup2(&actions, fds[1], 1);
        if (posix_spawnp(&pid, args[0], &actions, NULL, args, environ) == 0) {
            size_t size = 0;
            FILE *out = fdopen(fds[0], "r");
            close(fds[1]);
            ssize_t len = getline(&path, &size, out);
            fclose(out);
            /* Mono may reap the child itself; then the printed path decides. */
            int status = 0, waited = waitpid(pid, &status, 0) == pid;
            int code = !waited ? 0 : WIFEXITED(status) ? WEXITSTATUS(status) : -1;
            if (len > 0 && path[len - 1] == '\n')
                path[--len] = '\0';
            last_error = code == 0 || code == 1 ? 0 : CDERR_DIALOGFAILURE;   /* 1: Cancel */
            if (len <= 0 || code != 0) {
                free(path);
                path = NULL;
            }
        } else {
            close(fds[0]);
            close(fds[1]);
        }
        posix_spawn_file_actions_destroy(&actions);
    }
    free(title);
    free(start);
    for (int i = n - filters; i < n; i++)
        free(args[i]);
    return path;
}

/* Shows the dialog and fills lpstrFile, nFileOffset, nFileExtension and lpstrFileTitle. */
static int file_dialog(OPENFILENAME_VB *ofn, int save)
{
    char *path = choose(ofn, save);
    if (!path)
        return 0;
    int len = (int)strlen(path);
    if (len + 1 > ofn->nMaxFile) {
        free(path);
        last_error = FNERR_BUFFERTOOSMALL;
        return 0;
    }
    for (char *p = path; *p; p++)
        if (*p == '/')
            *p = '\\';
    const char *name = strrchr(path, '\\') ? strrchr(path, '\\') + 1 : path;
    const char *dot = strrchr(name, '.');
    memcpy(ofn->lpstrFile, path, len + 1);
    ofn->nFileOffset = (int16_t)(name - path);
    ofn->nFileExtension = (int16_t)(dot ? dot + 1 - path : len);
    if (ofn->lpstrFileTitle && (int)strlen(name) < ofn->nMaxFileTitle)
        strcpy(ofn->lpstrFileTitle, name);
    free(path);
    return 1;
}

int GetOpenFileNameA(OPENFILENAME_VB *ofn)
{
    return file_dialog(ofn, 0);
}

int GetSaveFileNameA(OPENFILENAME_VB *ofn)
{
    return file_dialog(ofn, 1);
}

/* 0 after Cancel or success, else the reason of the last failed dialog. */
int CommDlgExtendedError(void)
{
    return last_error;
}
