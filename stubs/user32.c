/* Stand-in for Windows' User32.dll: only RegisterHotKey and UnregisterHotKey, which Form1 declares.
 * Built as libUser32.so, which Mono loads for "User32.dll". A hot key is grabbed on the X root
 * window, so that it reaches the program wherever the focus is; when it is pressed, WM_HOTKEY is
 * posted to the registered window through Mono's X11 driver (a _SWF_PostMessageAtom ClientMessage). */
#include <X11/Xlib.h>
#include <X11/keysym.h>
#include <pthread.h>
#include <poll.h>

#define WM_HOTKEY 0x312
#define MAX_KEYS 64

typedef struct { long hwnd; int id, keycode; unsigned int mods; } hotkey;

static Display *dpy;
static hotkey keys[MAX_KEYS];
static int nkeys;
/* the key as grabbed, and with Caps Lock and Num Lock, which Windows ignores */
static const unsigned int locks[] = { 0, LockMask, Mod2Mask, LockMask | Mod2Mask };

static void post(Window w, long msg, long wparam, long lparam) {
    XEvent ev = { 0 };
    ev.xclient.type = ClientMessage;
    ev.xclient.window = w;
    ev.xclient.message_type = XInternAtom(dpy, "_SWF_PostMessageAtom", False);
    ev.xclient.format = 32;
    ev.xclient.data.l[0] = w;
    ev.xclient.data.l[1] = msg;
    ev.xclient.data.l[2] = wparam;
    ev.xclient.data.l[3] = lparam;
    XSendEvent(dpy, w, False, NoEventMask, &ev);
    XFlush(dpy);
}

static void *listen_keys(void *unused) {
    struct pollfd fd = { ConnectionNumber(dpy), POLLIN, 0 };
    for (;;) {
        XLockDisplay(dpy);
        while (XPending(dpy)) {
            XEvent ev;
            XNextEvent(dpy, &ev);
            if (ev.type != KeyPress) continue;
            for (int i = 0; i < nkeys; i++)
                if (keys[i].keycode == (int)ev.xkey.keycode && keys[i].mods == (ev.xkey.state & ~(LockMask | Mod2Mask)))
                    post(keys[i].hwnd, WM_HOTKEY, keys[i].id, 0);
        }
        XUnlockDisplay(dpy);
        poll(&fd, 1, 100);
    }
    return unused;
}

static void grab(hotkey *k, int on) {
    for (int i = 0; i < 4; i++)
        if (on) XGrabKey(dpy, k->keycode, k->mods | locks[i], DefaultRootWindow(dpy), False, GrabModeAsync, GrabModeAsync);
        else XUngrabKey(dpy, k->keycode, k->mods | locks[i], DefaultRootWindow(dpy));
    XSync(dpy, False);
}

/* vk: Windows' virtual key codes VK_F1 (0x70) to VK_F24; modifiers: MOD_ALT 1, MOD_CONTROL 2, MOD_SHIFT 4, MOD_WIN 8 */
int RegisterHotKey(long hwnd, int id, int modifiers, int vk) {
    if (vk < 0x70 || vk > 0x87 || nkeys == MAX_KEYS) return 0;
    if (!dpy) {
        pthread_t thread;
        if (!(dpy = XOpenDisplay(NULL))) return 0;
        pthread_create(&thread, NULL, listen_keys, NULL);
    }
    XLockDisplay(dpy);
    hotkey *k = &keys[nkeys];
    k->keycode = XKeysymToKeycode(dpy, XK_F1 + (vk - 0x70));
    if (!k->keycode) { XUnlockDisplay(dpy); return 0; }
    nkeys++;
    k->hwnd = hwnd;
    k->id = id;
    k->mods = (modifiers & 1 ? Mod1Mask : 0) | (modifiers & 2 ? ControlMask : 0) |
              (modifiers & 4 ? ShiftMask : 0) | (modifiers & 8 ? Mod4Mask : 0);
    grab(k, 1);
    XUnlockDisplay(dpy);
    return 1;
}

int UnregisterHotKey(long hwnd, int id) {
    int found = 0;
    if (!dpy) return 0;
    XLockDisplay(dpy);
    for (int i = 0; i < nkeys; i++)
        if (keys[i].hwnd == hwnd && keys[i].id == id) {
            grab(&keys[i], 0);
            keys[i--] = keys[--nkeys];
            found = 1;
        }
    XUnlockDisplay(dpy);
    return found;
}
