/* Stands in for CAB32.DLL (the cabinet archiver library) on Linux under Mono: Cab and
 * CabCheckArchive, as clsCab32 calls them. Cab serves the command that clsCab32 builds
 * to pack a folder (only -a is served),
 *     -a -r [-i] [-o] -mz "archive.cab" "base\" *.*
 * and hands the work to Debian's gcab, so the result is a real cabinet (MSZIP) that
 * cabextract lists. Files matching the patterns are stored with their paths relative to
 * the base folder (subfolders too, with -r). The archive is always written anew. */
#define _GNU_SOURCE
#include <errno.h>
#include <fnmatch.h>
#include <ftw.h>
#include <spawn.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/wait.h>
#include <unistd.h>
#include "vbstring.h"

extern char **environ;

/* Nonzero results of this stand-in (callers only test for 0). */
#define CAB_ERROR_COMMAND 0x8001        /* not an -a command, or no archive/folder */
#define CAB_ERROR_NO_FILES 0x8002       /* no file matched */
#define CAB_ERROR_CREATE 0x8003         /* gcab failed */

/* Next word of the command line, quotes removed; NULL at the end. */
static char *next_word(char **line)
{
    char *p = *line, *word;
    while (*p == ' ')
        p++;
    if (!*p)
        return NULL;
    if (*p == '"') {
        word = ++p;
        p += strcspn(p, "\"");
    } else {
        word = p;
        p += strcspn(p, " ");
    }
    if (*p)
        *p++ = '\0';
    *line = p;
    return word;
}

/* Collected while walking the base folder. */
static char **patterns, **files;
static int pattern_count, file_count, recurse;
static size_t base_len;

static int collect(const char *path, const struct stat *st, int type, struct FTW *ftw)
{
    (void)st;
    if (type == FTW_D && ftw->level > 0 && !recurse)
        return FTW_SKIP_SUBTREE;
    if (type != FTW_F)
        return FTW_CONTINUE;
    for (int i = 0; i < pattern_count; i++)
        if (fnmatch(patterns[i], path + ftw->base, FNM_CASEFOLD) == 0) {
            files = realloc(files, (file_count + 1) * sizeof *files);
            files[file_count++] = strdup(path + base_len);
            break;
        }
    return FTW_CONTINUE;
}

/* Runs gcab -c -z archive files... in the base folder; returns its exit status. */
static int run_gcab(const char *archive, const char *base)
{
    char **args = malloc((file_count + 5) * sizeof *args);
    int n = 0, status = -1;
    args[n++] = "gcab";
    args[n++] = "-c";
    args[n++] = "-z";
    args[n++] = (char *)archive;
    for (int i = 0; i < file_count; i++)
        args[n++] = files[i];
    args[n] = NULL;

    posix_spawn_file_actions_t actions;
    pid_t pid;
    unlink(archive);
    posix_spawn_file_actions_init(&actions);
    posix_spawn_file_actions_addchdir_np(&actions, base);
    if (posix_spawnp(&pid, "gcab", &actions, NULL, args, environ) == 0 &&
        waitpid(pid, &status, 0) == pid)
        status = WIFEXITED(status) ? WEXITSTATUS(status) : -1;
    else if (errno == ECHILD)               /* reaped by Mono: judge by the archive */
        status = access(archive, F_OK);
    posix_spawn_file_actions_destroy(&actions);
    free(args);
    return status;
}

int Cab(int hwnd, char *command, char *output, int size)
{
    (void)hwnd; (void)output; (void)size;
    char *copy = strdup(command ? command : ""), *line = copy, *word;
    char archive[4096] = "", base[4096] = "", target[8192], cwd[4096];
    int add = 0, result = CAB_ERROR_COMMAND;
    recurse = pattern_count = file_count = 0;
    patterns = files = NULL;

    while ((word = next_word(&line))) {
        if (*word == '-') {                 /* -i, -o and -m.. change nothing here */
            add |= strcmp(word, "-a") == 0;
            recurse |= strcmp(word, "-r") == 0;
            continue;
        }
        unix_path(word);
        if (!*word)
            continue;
        if (!*archive)
            snprintf(archive, sizeof archive, "%s", word);
        else if (!*base && word[strlen(word) - 1] == '/')
            snprintf(base, sizeof base, "%s", word);
        else {
            patterns = realloc(patterns, (pattern_count + 1) * sizeof *patterns);
            patterns[pattern_count++] = strcmp(word, "*.*") == 0 ? "*" : word;
        }
    }

    char *full = realpath(*base ? base : ".", NULL);
    if (add && *archive && full) {
        if (*archive == '/')
            snprintf(target, sizeof target, "%s", archive);
        else
            snprintf(target, sizeof target, "%s/%s", getcwd(cwd, sizeof cwd) ? cwd : ".", archive);
        if (!pattern_count) {
            patterns = malloc(sizeof *patterns);
            patterns[pattern_count++] = "*";
        }
        base_len = strlen(full) + 1;
        nftw(full, collect, 16, FTW_ACTIONRETVAL | FTW_PHYS);
        result = !file_count ? CAB_ERROR_NO_FILES
               : run_gcab(target, full) == 0 ? 0 : CAB_ERROR_CREATE;
    }
    for (int i = 0; i < file_count; i++)
        free(files[i]);
    free(files);
    free(patterns);
    free(full);
    free(copy);
    fit_readback(command);
    return result;
}

/* Nonzero when the file is a cabinet (it starts with the "MSCF" signature). */
int CabCheckArchive(char *name, int mode)
{
    (void)mode;
    char path[4096], sig[4];
    snprintf(path, sizeof path, "%s", name ? name : "");
    unix_path(path);
    FILE *f = fopen(path, "rb");
    int ok = f && fread(sig, 1, 4, f) == 4 && memcmp(sig, "MSCF", 4) == 0;
    if (f)
        fclose(f);
    fit_readback(name);
    return ok;
}
