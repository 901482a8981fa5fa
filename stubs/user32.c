/* Stand-in for Windows' user32 on Linux, loaded by Mono for Lib "user32" as libuser32.so: only the
 * functions that cDX and cWinAuf call. GetAsyncKeyState reads the real key state of the X display;
 * ShowCursor keeps the display counter; the display-mode and window-position calls answer success,
 * as a plain display stand-in. */
#include <X11/Xlib.h>
#include <X11/keysym.h>

static Display *display;
static int cursorCounter;

/* The virtual-key codes that cDX's SchaueCam reads: number pad, arrows, Page Up/Down, letters. */
static KeySym KeySymOf(int vKey)
{
    if (vKey >= 0x60 && vKey <= 0x69) return XK_KP_0 + (vKey - 0x60);
    if (vKey >= 'A' && vKey <= 'Z') return XK_a + (vKey - 'A');
    switch (vKey) {
    case 0x21: return XK_Prior;
    case 0x22: return XK_Next;
    case 0x25: return XK_Left;
    case 0x26: return XK_Up;
    case 0x27: return XK_Right;
    case 0x28: return XK_Down;
    }
    return NoSymbol;
}

short GetAsyncKeyState(int vKey)
{
    char keys[32];
    KeySym sym = KeySymOf(vKey);
    KeyCode code;

    if (sym == NoSymbol || (!display && !(display = XOpenDisplay(NULL)))) return 0;
    code = XKeysymToKeycode(display, sym);
    if (!code) return 0;
    XQueryKeymap(display, keys);
    return (keys[code / 8] & (1 << (code % 8))) ? (short)0x8000 : 0;
}

int ShowCursor(int bShow)
{
    return bShow ? ++cursorCounter : --cursorCounter;
}

int SetWindowPos(void *hWnd, void *hWndInsertAfter, int x, int y, int cx, int cy, unsigned flags)
{
    return 1;
}

int ChangeDisplaySettingsA(void *devMode, unsigned flags)
{
    return 0; /* DISP_CHANGE_SUCCESSFUL */
}
