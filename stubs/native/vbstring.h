/* Helpers for the strings that the program's Declare lines hand to the native
 * stand-ins under Mono (included by kernel32.c and cab32.c). */
#include <string.h>

/* Windows paths use '\'; the program joins its paths with it. */
static void unix_path(char *s)
{
    for (; s && *s; s++)
        if (*s == '\\')
            *s = '/';
}

/* Length of UTF-8 text in VB characters (UTF-16 units). */
static size_t vb_length(const char *s)
{
    size_t units = 0;
    for (; s && *s; s++)
        if (((unsigned char)*s & 0xC0) != 0x80)
            units += (unsigned char)*s >= 0xF0 ? 2 : 1;     /* beyond U+FFFF: 2 units */
    return units;
}

/* Mono passes a Declare's ByVal String as a UTF-8 copy and, after the call, reads back
 * as many bytes as the string has characters (UTF-16 units) into the caller's variable.
 * For text with non-ASCII characters that read ends inside a character and Mono throws
 * ArgumentException. So an input, once used, is ended at the last whole character
 * within that many bytes (the caller's variable comes back shortened; the program
 * passes only local copies there). */
static void fit_readback(char *s)
{
    size_t units = vb_length(s), bytes = s ? strlen(s) : 0, cut;
    if (units >= bytes)
        return;
    for (cut = units; cut > 0 && ((unsigned char)s[cut] & 0xC0) == 0x80; cut--)
        ;
    memset(s + cut, 0, units - cut);
}
