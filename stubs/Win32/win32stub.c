/* Stand-in for the two Win32 calls the game declares: WINMM.dll timeGetTime and user32.dll
 * GetAsyncKeyState, which don't exist here. Mono is pointed at this library by a <dllmap> in the
 * .config beside each assembly that declares them (see Win32.targets).
 *   timeGetTime: milliseconds from a steady clock (CLOCK_MONOTONIC), wrapping like the original.
 *   GetAsyncKeyState: the state of a Windows virtual key on the X display named by DISPLAY
 *   (0x8000 while down), so keys pressed in the game window or sent by xdotool reach the game. */
#include <time.h>
#include <pthread.h>
#include <X11/Xlib.h>
#include <X11/keysym.h>

unsigned int timeGetTime(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    return (unsigned int)((unsigned long long)ts.tv_sec * 1000ULL + (unsigned long long)ts.tv_nsec / 1000000ULL);
}

static Display *display;
static int display_tried;
static pthread_mutex_t display_lock = PTHREAD_MUTEX_INITIALIZER;

/* Windows virtual-key code -> X keysym (0 = none). */
static KeySym vk_to_keysym(int vk)
{
    if (vk >= 'A' && vk <= 'Z') return XK_a + (vk - 'A');
    if (vk >= '0' && vk <= '9') return XK_0 + (vk - '0');
    if (vk >= 0x60 && vk <= 0x69) return XK_KP_0 + (vk - 0x60);   /* VK_NUMPAD0..9 */
    if (vk >= 0x70 && vk <= 0x87) return XK_F1 + (vk - 0x70);      /* VK_F1..F24 */
    switch (vk) {
    case 0x08: return XK_BackSpace;
    case 0x09: return XK_Tab;
    case 0x0D: return XK_Return;
    case 0x10: return XK_Shift_L;      /* VK_SHIFT */
    case 0x11: return XK_Control_L;    /* VK_CONTROL */
    case 0x12: return XK_Alt_L;        /* VK_MENU */
    case 0x13: return XK_Pause;
    case 0x14: return XK_Caps_Lock;
    case 0x1B: return XK_Escape;
    case 0x20: return XK_space;
    case 0x21: return XK_Prior;
    case 0x22: return XK_Next;
    case 0x23: return XK_End;
    case 0x24: return XK_Home;
    case 0x25: return XK_Left;
    case 0x26: return XK_Up;
    case 0x27: return XK_Right;
    case 0x28: return XK_Down;
    case 0x2D: return XK_Insert;
    case 0x2E: return XK_Delete;
    case 0x6A: return XK_KP_Multiply;
    case 0x6B: return XK_KP_Add;
    case 0x6D: return XK_KP_Subtract;
    case 0x6E: return XK_KP_Decimal;
    case 0x6F: return XK_KP_Divide;
    case 0xA0: return XK_Shift_L;
    case 0xA1: return XK_Shift_R;
    case 0xA2: return XK_Control_L;
    case 0xA3: return XK_Control_R;
    case 0xA4: return XK_Alt_L;
    case 0xA5: return XK_Alt_R;
    case 0xBA: return XK_semicolon;
    case 0xBB: return XK_equal;
    case 0xBC: return XK_comma;
    case 0xBD: return XK_minus;
    case 0xBE: return XK_period;
    case 0xBF: return XK_slash;
    case 0xC0: return XK_grave;
    case 0xDB: return XK_bracketleft;
    case 0xDC: return XK_backslash;
    case 0xDD: return XK_bracketright;
    case 0xDE: return XK_apostrophe;
    }
    return 0;
}

static int keycode_down(const char *keys, KeyCode kc)
{
    return kc != 0 && (keys[kc >> 3] & (1 << (kc & 7)));
}

int GetAsyncKeyState(int vk)
{
    char keys[32];
    KeySym sym = vk_to_keysym(vk);
    int down = 0;

    if (sym == 0) return 0;
    pthread_mutex_lock(&display_lock);
    if (!display && !display_tried) {
        display_tried = 1;
        display = XOpenDisplay(NULL);
    }
    if (display) {
        XQueryKeymap(display, keys);
        down = keycode_down(keys, XKeysymToKeycode(display, sym));
        /* The generic Shift/Ctrl/Alt keys are down when either side is. */
        if (!down && (vk == 0x10 || vk == 0x11 || vk == 0x12))
            down = keycode_down(keys, XKeysymToKeycode(display,
                       vk == 0x10 ? XK_Shift_R : vk == 0x11 ? XK_Control_R : XK_Alt_R));
    }
    pthread_mutex_unlock(&display_lock);
    return down ? 0x8000 : 0;
}
