/* Stands in for user32.dll (Windows) on Linux under Mono: GetAsyncKeyState, which the
 * report forms call to see whether Shift (or Ctrl) is held, answered from the X11
 * keyboard of $DISPLAY. */
#include <X11/Xlib.h>
#include <X11/keysym.h>

/* Returns 0x8000 while the key with the virtual-key code vk is held, else 0. Known:
 * Shift, Ctrl, Alt (either side), the letters A-Z and the digits 0-9. */
short GetAsyncKeyState(int vk)
{
    static Display *display;
    KeySym syms[2] = { NoSymbol, NoSymbol };
    char keys[32];

    if (vk == 0x10)
        syms[0] = XK_Shift_L, syms[1] = XK_Shift_R;
    else if (vk == 0x11)
        syms[0] = XK_Control_L, syms[1] = XK_Control_R;
    else if (vk == 0x12)
        syms[0] = XK_Alt_L, syms[1] = XK_Alt_R;
    else if ((vk >= 'A' && vk <= 'Z') || (vk >= '0' && vk <= '9'))
        syms[0] = vk >= 'A' ? XK_a + (vk - 'A') : XK_0 + (vk - '0');
    else
        return 0;

    if (!display && !(display = XOpenDisplay(NULL)))
        return 0;
    XQueryKeymap(display, keys);
    for (int i = 0; i < 2; i++) {
        KeyCode code = syms[i] == NoSymbol ? 0 : XKeysymToKeycode(display, syms[i]);
        if (code && (keys[code / 8] & (1 << (code % 8))))
            return (short)0x8000;
    }
    return 0;
}
