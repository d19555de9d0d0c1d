/* Stands in for shell32.dll (Windows) on Linux under Mono: SHGetSpecialFolderLocation
 * and SHGetPathFromIDList, through which basCommon.FncGetSpecialFolderPath finds the
 * user's folders. The folders are those Mono gives for Environment.SpecialFolder:
 * Personal (5) is $HOME, ApplicationData (26) is $XDG_CONFIG_HOME or ~/.config,
 * LocalApplicationData (28) is $XDG_DATA_HOME or ~/.local/share.
 *
 * The program keeps the item ID list in a 32-bit Integer, so the "list" handed out is
 * the folder number plus one, not memory (ole32's CoTaskMemFree has nothing to free). */
#include <pwd.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <unistd.h>

#define E_INVALIDARG ((int)0x80070057)

static const char *home(void)
{
    const char *h = getenv("HOME");
    struct passwd *pw = h && *h ? NULL : getpwuid(getuid());
    return pw ? pw->pw_dir : h ? h : "/";
}

/* The folder's path into path (size bytes); 0 for a folder not served. */
static int folder_path(int csidl, char *path, size_t size)
{
    const char *xdg;
    switch (csidl & 0xFF) {
    case 5:
        return snprintf(path, size, "%s", home()) < (int)size;
    case 26:
        xdg = getenv("XDG_CONFIG_HOME");
        return (xdg && *xdg ? snprintf(path, size, "%s", xdg)
                            : snprintf(path, size, "%s/.config", home())) < (int)size;
    case 28:
        xdg = getenv("XDG_DATA_HOME");
        return (xdg && *xdg ? snprintf(path, size, "%s", xdg)
                            : snprintf(path, size, "%s/.local/share", home())) < (int)size;
    }
    return 0;
}

int SHGetSpecialFolderLocation(int hwnd, int csidl, int *pidl)
{
    char path[4096];
    (void)hwnd;
    *pidl = 0;
    if (!folder_path(csidl, path, sizeof path))
        return E_INVALIDARG;
    *pidl = (csidl & 0xFF) + 1;
    return 0;
}

/* Writes the folder's path into path, a MAX_PATH (260) byte buffer. */
int SHGetPathFromIDList(int pidl, char *path)
{
    char buf[4096];
    if (pidl < 1 || !folder_path(pidl - 1, buf, sizeof buf) || strlen(buf) >= 260)
        return 0;
    strcpy(path, buf);
    return 1;
}
