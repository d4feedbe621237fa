/* Stand-in for Windows' user32.dll on X11, with only the calls SeqtaSmash makes.
   A hotkey is a key grab on the root window; each press is posted to the form as
   the client message that Mono's X11 driver takes as a posted window message.
   Keystrokes go to the focused window through XTest. */
#include <X11/Xlib.h>
#include <X11/keysym.h>
#include <X11/extensions/XTest.h>
#include <pthread.h>
#include <stdlib.h>
#include <string.h>

#define WM_HOTKEY 0x312
#define KEYEVENTF_KEYUP 2

typedef struct { Window hwnd; int id, vk, mods; volatile int on; } Hotkey;

static Hotkey *hotkeys[16];
static int count;
static Display *display; /* the calling thread's; each listener has its own */

static Display *own(void) { return display ? display : (display = XOpenDisplay(NULL)); }

static KeySym keysym(int vk) {
    if ((vk >= '0' && vk <= '9') || (vk >= 'A' && vk <= 'Z')) return vk | 0x20;
    if (vk >= 0x25 && vk <= 0x28) return XK_Left + vk - 0x25;
    switch (vk) {
    case 0x10: return XK_Shift_L;
    case 0x11: return XK_Control_L;
    case 0x12: return XK_Alt_L;
    case 0xBE: return XK_period;
    }
    return NoSymbol;
}

static void *listen(void *arg) {
    Hotkey *h = arg;
    Display *d = XOpenDisplay(NULL);
    XEvent e;
    XGrabKey(d, XKeysymToKeycode(d, keysym(h->vk)), h->mods, DefaultRootWindow(d), False, GrabModeAsync, GrabModeAsync);
    for (;;) {
        XNextEvent(d, &e);
        if (e.type != KeyPress || !h->on) continue;
        memset(&e, 0, sizeof e);
        e.xclient.type = ClientMessage;
        e.xclient.window = h->hwnd;
        e.xclient.message_type = XInternAtom(d, "_SWF_PostMessageAtom", False);
        e.xclient.format = 32;
        e.xclient.data.l[0] = h->hwnd;
        e.xclient.data.l[1] = WM_HOTKEY;
        e.xclient.data.l[2] = h->id;
        XSendEvent(d, h->hwnd, False, NoEventMask, &e);
        XFlush(d);
    }
    return NULL;
}

int RegisterHotKey(Window hwnd, int id, int fsModifiers, int vk) {
    int mods = (fsModifiers & 1 ? Mod1Mask : 0) | (fsModifiers & 2 ? ControlMask : 0)
             | (fsModifiers & 4 ? ShiftMask : 0) | (fsModifiers & 8 ? Mod4Mask : 0);
    pthread_t thread;
    for (int i = 0; i < count; i++) /* the key is grabbed already: hand it on */
        if (hotkeys[i]->vk == vk && hotkeys[i]->mods == mods) {
            hotkeys[i]->hwnd = hwnd, hotkeys[i]->id = id, hotkeys[i]->on = 1;
            return 1;
        }
    if (count == 16) return 0;
    Hotkey *h = calloc(1, sizeof *h);
    *h = (Hotkey){ hwnd, id, vk, mods, 1 };
    hotkeys[count++] = h;
    return pthread_create(&thread, NULL, listen, h) == 0;
}

int UnregisterHotKey(Window hwnd, int id) {
    for (int i = 0; i < count; i++)
        if (hotkeys[i]->hwnd == hwnd && hotkeys[i]->id == id) hotkeys[i]->on = 0;
    return 1;
}

void keybd_event(unsigned char vk, unsigned char scan, int flags, int extra) {
    Display *d = own();
    XTestFakeKeyEvent(d, XKeysymToKeycode(d, keysym(vk)), !(flags & KEYEVENTF_KEYUP), CurrentTime);
    XFlush(d);
}

Window GetForegroundWindow(void) {
    Display *d = own();
    Window w, root;
    int i;
    unsigned int u;
    XGetInputFocus(d, &w, &i);
    if (w == PointerRoot) /* no window manager: keys go to the window under the pointer */
        XQueryPointer(d, DefaultRootWindow(d), &root, &w, &i, &i, &i, &i, &u);
    return w;
}

int GetWindowText(Window w, char *buffer, int max) {
    Display *d = own();
    Window root, parent, *children;
    unsigned int n;
    char *name = NULL;
    buffer[0] = 0;
    while (w && !XFetchName(d, w, &name) && XQueryTree(d, w, &root, &parent, &children, &n)) {
        if (children) XFree(children);
        w = parent == root ? None : parent;
    }
    if (!name) return 0;
    strncpy(buffer, name, max - 1);
    buffer[max - 1] = 0;
    XFree(name);
    return strlen(buffer);
}
