/* Stands in for kernel32.dll (Windows) on Linux under Mono: the profile (INI file)
 * calls, FormatMessageA and GetComputerNameA, as the program's Declare lines call them.
 *
 * Strings arrive as UTF-8 (Mono's "ANSI"); INI files are UTF-8 text. Results are
 * written within the caller's nSize bytes and never split a UTF-8 character (see
 * vbstring.h for what Mono reads back). Err.LastDllError is errno under Mono, so a call
 * that succeeds leaves errno at 0 and one that fails leaves the reason in it. */
#define _GNU_SOURCE
#include <errno.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <unistd.h>
#include "vbstring.h"

static char *trim(char *s)
{
    while (*s == ' ' || *s == '\t' || *s == '\r')
        s++;
    char *e = s + strlen(s);
    while (e > s && (e[-1] == ' ' || e[-1] == '\t' || e[-1] == '\r'))
        *--e = '\0';
    return s;
}

/* Copies src into buf of size bytes, cut short at a whole UTF-8 character; returns
 * the bytes copied without the terminating NUL. */
static int copy_out(char *buf, int size, const char *src)
{
    size_t n = strlen(src);
    if (size <= 0)
        return 0;
    if (n > (size_t)size - 1) {
        n = size - 1;
        while (n > 0 && ((unsigned char)src[n] & 0xC0) == 0x80)
            n--;
    }
    memcpy(buf, src, n);
    buf[n] = '\0';
    return (int)n;
}

/* Reads a whole file; NULL with errno set when it cannot be read. */
static char *read_file(const char *path, size_t *len)
{
    FILE *f = fopen(path, "rb");
    if (!f)
        return NULL;
    char *data = NULL;
    size_t cap = 0, n = 0, r;
    do {
        if (n + 4096 > cap)
            data = realloc(data, cap = 2 * cap + 4096);
        n += r = fread(data + n, 1, cap - n - 1, f);
    } while (r > 0);
    fclose(f);
    data[n] = '\0';
    *len = n;
    return data;
}

/* Splits text into lines in place (the '\n' is dropped, a '\r' stays); skips a UTF-8 BOM. */
static char **split_lines(char *text, int *count)
{
    int n = 0, cap = 16;
    char **lines = malloc(cap * sizeof *lines);
    if (strncmp(text, "\xEF\xBB\xBF", 3) == 0)
        text += 3;
    for (char *p = text; *p;) {
        char *nl = strchr(p, '\n');
        if (n == cap)
            lines = realloc(lines, (cap *= 2) * sizeof *lines);
        lines[n++] = p;
        if (!nl)
            break;
        *nl = '\0';
        p = nl + 1;
    }
    *count = n;
    return lines;
}

/* Section name of a "[name]" line (copied into name), or 0 when it is no header. */
static int section_of(const char *line, char *name, size_t size)
{
    while (*line == ' ' || *line == '\t')
        line++;
    const char *end = strchr(line, ']');
    if (*line != '[' || !end)
        return 0;
    snprintf(name, size, "%.*s", (int)(end - line - 1), line + 1);
    char *t = trim(name);
    memmove(name, t, strlen(t) + 1);
    return 1;
}

/* Key of a "key=value" line (copied into key), or 0 when the line has no '='. */
static int key_of(const char *line, char *key, size_t size)
{
    const char *eq = strchr(line, '=');
    if (!eq)
        return 0;
    snprintf(key, size, "%.*s", (int)(eq - line), line);
    char *t = trim(key);
    memmove(key, t, strlen(t) + 1);
    return 1;
}

/* Finds the value of key in section (both without regard to case); returns a malloc'd
 * copy, or NULL when the file, section or key is missing. */
static char *lookup(const char *section, const char *key, const char *file)
{
    char path[4096], name[1024];
    size_t len;
    snprintf(path, sizeof path, "%s", file);
    unix_path(path);
    char *text = read_file(path, &len);
    if (!text)
        return NULL;
    int count, in_section = 0;
    char **lines = split_lines(text, &count);
    char *found = NULL;
    for (int i = 0; i < count && !found; i++) {
        if (section_of(lines[i], name, sizeof name))
            in_section = strcasecmp(name, section) == 0;
        else if (in_section && key_of(lines[i], name, sizeof name) && strcasecmp(name, key) == 0) {
            char *v = trim(strchr(lines[i], '=') + 1);
            size_t n = strlen(v);
            if (n >= 2 && (v[0] == '"' || v[0] == '\'') && v[n - 1] == v[0]) {
                v[n - 1] = '\0';
                v++;
            }
            found = strdup(v);
        }
    }
    free(lines);
    free(text);
    return found;
}

int GetPrivateProfileStringA(char *section, char *key, char *def, char *buf, int size,
                             char *file)
{
    char *value = (section && key && file) ? lookup(section, key, file) : NULL;
    int n;
    if (value) {
        n = copy_out(buf, size, value);
        free(value);
    } else {
        n = copy_out(buf, size, def ? def : "");
        while (n > 0 && buf[n - 1] == ' ')
            buf[--n] = '\0';
    }
    fit_readback(section), fit_readback(key), fit_readback(def), fit_readback(file);
    return n;
}

int GetPrivateProfileIntA(char *section, char *key, int def, char *file)
{
    char *value = (section && key && file) ? lookup(section, key, file) : NULL;
    int n = def;
    if (value && *value)
        n = (int)strtol(value, NULL, strncasecmp(value, "0x", 2) == 0 ? 16 : 10);
    free(value);
    fit_readback(section), fit_readback(key), fit_readback(file);
    return n;
}

static int blank(const char *s)
{
    return s[strspn(s, " \t\r")] == '\0';
}

/* Writes key=value into section, creating the file and section as needed. A NULL key
 * deletes the whole section and a NULL value deletes the key, as on Windows. New lines
 * end like the file's first line ("\r\n" in a new file, as Windows writes). */
static int write_profile(const char *section, const char *key, const char *value,
                         const char *file)
{
    char path[4096], name[1024];
    size_t len;
    if (!section || !file) {
        errno = EINVAL;
        return 0;
    }
    snprintf(path, sizeof path, "%s", file);
    unix_path(path);
    char *text = read_file(path, &len);
    if (!text && errno != ENOENT)
        return 0;
    if (!text)
        text = strdup("");
    int count;
    char **lines = split_lines(text, &count);
    const char *eol = (count == 0 || strchr(lines[0], '\r')) ? "\r\n" : "\n";

    /* The first section of that name: its header, its end, its last non-blank line,
     * and the line of the key in it. */
    int start = -1, end = count, last = -1, at = -1;
    for (int i = 0; i < count; i++) {
        if (section_of(lines[i], name, sizeof name)) {
            if (start >= 0) {
                end = i;
                break;
            }
            if (strcasecmp(name, section) == 0)
                start = last = i;
        } else if (start >= 0) {
            if (!blank(lines[i]))
                last = i;
            if (key && at < 0 && key_of(lines[i], name, sizeof name) && strcasecmp(name, key) == 0)
                at = i;
        }
    }

    int change = key ? (value || at >= 0) : start >= 0;
    FILE *f = change ? fopen(path, "wb") : NULL;
    if (change && !f) {
        free(lines);
        free(text);
        return 0;
    }
    for (int i = 0; f && i < count; i++) {
        if (!key && i >= start && i < end)
            continue;                                   /* section deleted */
        if (i != at)
            fprintf(f, "%s\n", lines[i]);
        else if (value) {                               /* value replaced, key spelling kept */
            key_of(lines[i], name, sizeof name);
            fprintf(f, "%s=%s%s", name, value, eol);
        }                                               /* else: key deleted */
        if (i == last && at < 0 && key && value)
            fprintf(f, "%s=%s%s", key, value, eol);     /* new key at the end of its section */
    }
    if (f && start < 0 && key && value)
        fprintf(f, "[%s]%s%s=%s%s", section, eol, key, value, eol);
    int failed = f && (ferror(f) | fclose(f));
    free(lines);
    free(text);
    return !failed;
}

int WritePrivateProfileStringA(char *section, char *key, char *value, char *file)
{
    int ok = write_profile(section, key, value, file), error = errno;
    fit_readback(section), fit_readback(key), fit_readback(value), fit_readback(file);
    errno = ok ? 0 : error;
    return ok;
}

#define FORMAT_MESSAGE_FROM_SYSTEM 0x1000

/* System message text for an error code. The codes the program passes come from
 * Err.LastDllError, which under Mono is errno, so the text is strerror's; an unknown
 * code gives 0 as on Windows. The length returned is in VB characters, since the
 * caller cuts the text with Left. */
int FormatMessageA(int flags, int source, int id, int lang, char *buf, int size, const void *args)
{
    (void)source; (void)lang; (void)args;
    if (!(flags & FORMAT_MESSAGE_FROM_SYSTEM) || !buf || !strerrorname_np(id)) {
        errno = EINVAL;
        return 0;
    }
    const char *text = strerror(id);
    if ((int)strlen(text) >= size) {
        errno = ERANGE;
        return 0;
    }
    copy_out(buf, size, text);
    errno = 0;
    return (int)vb_length(buf);
}

/* The host name; *size is the buffer size in, the length copied (without NUL) out. */
int GetComputerNameA(char *buf, int *size)
{
    char host[256] = "";
    if (gethostname(host, sizeof host - 1) != 0)
        return 0;
    int n = (int)strlen(host);
    if (n + 1 > *size) {
        *size = n + 1;
        errno = EOVERFLOW;
        return 0;
    }
    memcpy(buf, host, n + 1);
    *size = n;
    errno = 0;
    return 1;
}
