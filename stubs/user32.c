/* Stand-in for Windows' user32.dll (not to be had here), built as libuser32.so: the functions the
 * plug-ins call, on the X server of $DISPLAY. mouse_event presses and releases buttons through
 * XTEST. RegisterHotKey grabs the key on the root window; a thread reads the grabbed presses and
 * posts WM_HOTKEY to the registering window as a ClientMessage "_SWF_PostMessageAtom", which
 * Mono's Windows Forms takes as a posted message. UnregisterHotKey ungrabs it. */
#include <poll.h>
#include <pthread.h>
#include <X11/Xlib.h>
#include <X11/keysym.h>
#include <X11/extensions/XTest.h>

#define MOUSEEVENTF_LEFTDOWN 0x2
#define MOUSEEVENTF_LEFTUP 0x4
#define MOUSEEVENTF_RIGHTDOWN 0x8
#define MOUSEEVENTF_RIGHTUP 0x10
#define MOD_ALT 1
#define MOD_CONTROL 2
#define MOD_SHIFT 4
#define MOD_WIN 8
#define WM_HOTKEY 0x312
#define HOTKEY_COUNT 256
#define MODIFIER_MASK (ShiftMask | ControlMask | Mod1Mask | Mod4Mask)

struct hotkey {
    int used;
    Window window;
    int id;
    unsigned int modifiers;
    KeyCode keycode;
};

static struct hotkey hotkeys[HOTKEY_COUNT];
static pthread_mutex_t hotkeys_lock = PTHREAD_MUTEX_INITIALIZER;
static Display *display;
static Atom post_message;

static void post_hotkeys(XKeyEvent *key)
{
    int i;

    pthread_mutex_lock(&hotkeys_lock);
    for (i = 0; i < HOTKEY_COUNT; i++) {
        if (hotkeys[i].used && hotkeys[i].keycode == key->keycode
            && hotkeys[i].modifiers == (key->state & MODIFIER_MASK)) {
            XEvent message = {0};
            message.xclient.type = ClientMessage;
            message.xclient.window = hotkeys[i].window;
            message.xclient.message_type = post_message;
            message.xclient.format = 32;
            message.xclient.data.l[0] = hotkeys[i].window;
            message.xclient.data.l[1] = WM_HOTKEY;
            message.xclient.data.l[2] = hotkeys[i].id;
            XSendEvent(display, hotkeys[i].window, False, 0, &message);
        }
    }
    pthread_mutex_unlock(&hotkeys_lock);
    XFlush(display);
}

/* Grabbed key presses arrive on this file's own connection. Requests sent from other threads may
 * read them into Xlib's queue without waking poll, so the queue is looked at every 50 ms too. */
static void *read_hotkeys(void *unused)
{
    struct pollfd connection = { ConnectionNumber(display), POLLIN, 0 };
    XEvent event;

    for (;;) {
        poll(&connection, 1, 50);
        while (XPending(display)) {
            XNextEvent(display, &event);
            if (event.type == KeyPress)
                post_hotkeys(&event.xkey);
        }
    }
    return unused;
}

static Display *open_display(void)
{
    pthread_t reader;

    if (!display) {
        XInitThreads();
        display = XOpenDisplay(NULL);
        if (!display)
            return NULL;
        post_message = XInternAtom(display, "_SWF_PostMessageAtom", False);
        pthread_create(&reader, NULL, read_hotkeys, NULL);
    }
    return display;
}

void mouse_event(int flags, int dx, int dy, int buttons, int extra)
{
    Display *d = open_display();

    if (!d)
        return;
    if (flags & MOUSEEVENTF_LEFTDOWN)
        XTestFakeButtonEvent(d, 1, True, CurrentTime);
    if (flags & MOUSEEVENTF_LEFTUP)
        XTestFakeButtonEvent(d, 1, False, CurrentTime);
    if (flags & MOUSEEVENTF_RIGHTDOWN)
        XTestFakeButtonEvent(d, 3, True, CurrentTime);
    if (flags & MOUSEEVENTF_RIGHTUP)
        XTestFakeButtonEvent(d, 3, False, CurrentTime);
    XFlush(d);
}

static KeySym keysym_of(int vk)
{
    if (vk >= 'A' && vk <= 'Z')
        return XK_a + vk - 'A';
    if (vk >= '0' && vk <= '9')
        return XK_0 + vk - '0';
    if (vk >= 0x70 && vk <= 0x7B)
        return XK_F1 + vk - 0x70;
    switch (vk) {
    case 0x0D: return XK_Return;
    case 0x20: return XK_space;
    case 0x09: return XK_Tab;
    case 0x25: return XK_Left;
    case 0x26: return XK_Up;
    case 0x27: return XK_Right;
    case 0x28: return XK_Down;
    }
    return NoSymbol;
}

int RegisterHotKey(Window window, int id, int fsModifiers, int vk)
{
    Display *d = open_display();
    unsigned int modifiers = (fsModifiers & MOD_ALT ? Mod1Mask : 0)
        | (fsModifiers & MOD_CONTROL ? ControlMask : 0)
        | (fsModifiers & MOD_SHIFT ? ShiftMask : 0)
        | (fsModifiers & MOD_WIN ? Mod4Mask : 0);
    KeySym keysym = keysym_of(vk);
    KeyCode keycode;
    int i, free_slot = -1;

    if (!d || keysym == NoSymbol || !(keycode = XKeysymToKeycode(d, keysym)))
        return 0;
    pthread_mutex_lock(&hotkeys_lock);
    for (i = 0; i < HOTKEY_COUNT; i++) {
        if (hotkeys[i].used && hotkeys[i].keycode == keycode && hotkeys[i].modifiers == modifiers) {
            pthread_mutex_unlock(&hotkeys_lock);
            return 0;
        }
        if (!hotkeys[i].used && free_slot < 0)
            free_slot = i;
    }
    if (free_slot >= 0) {
        hotkeys[free_slot] = (struct hotkey){ 1, window, id, modifiers, keycode };
        XGrabKey(d, keycode, modifiers, DefaultRootWindow(d), True, GrabModeAsync, GrabModeAsync);
        XFlush(d);
    }
    pthread_mutex_unlock(&hotkeys_lock);
    return free_slot >= 0;
}

int UnregisterHotKey(Window window, int id)
{
    int i, found = 0;

    if (!display)
        return 0;
    pthread_mutex_lock(&hotkeys_lock);
    for (i = 0; i < HOTKEY_COUNT; i++) {
        if (hotkeys[i].used && hotkeys[i].window == window && hotkeys[i].id == id) {
            XUngrabKey(display, hotkeys[i].keycode, hotkeys[i].modifiers, DefaultRootWindow(display));
            hotkeys[i].used = 0;
            found = 1;
        }
    }
    pthread_mutex_unlock(&hotkeys_lock);
    XFlush(display);
    return found;
}
