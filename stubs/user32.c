/* Stand-in for Windows' user32 (RegisterHotKey, UnregisterHotKey, SetForegroundWindow) under
   Mono on X11: built into libuser32.so, which Mono loads for `Declare ... Lib "user32"`.
   Hotkeys are global key grabs on the root window of this library's own X connection; a thread
   waits on it and posts WM_HOTKEY (&H312) to the registered window the way Mono's own
   PostMessage does (a "_SWF_PostMessageAtom" ClientMessage). */
#include <X11/Xlib.h>
#include <X11/keysym.h>
#include <pthread.h>
#include <stdint.h>

#define MAXKEYS 32
static Display *dpy;
static struct { long hwnd; int id, mods, vk; KeyCode code; unsigned mask; int used; } keys[MAXKEYS];
static int failed;
static XErrorHandler old_handler;
/* NumLock 与 CapsLock 不影响热键 */
static const unsigned locks[] = { 0, LockMask, Mod2Mask, LockMask | Mod2Mask };

static int on_error(Display *d, XErrorEvent *e)
{
    if (d != dpy) return old_handler ? old_handler(d, e) : 0;
    failed = 1;
    return 0;
}

static void *wait_keys(void *arg)
{
    XEvent ev;
    for (;;) {
        XNextEvent(dpy, &ev);
        if (ev.type != KeyPress) continue;
        for (int i = 0; i < MAXKEYS; i++) {
            if (!keys[i].used || keys[i].code != ev.xkey.keycode ||
                keys[i].mask != (ev.xkey.state & (ShiftMask | ControlMask | Mod1Mask | Mod4Mask))) continue;
            XEvent m = { 0 };
            m.xclient.type = ClientMessage;
            m.xclient.window = keys[i].hwnd;
            m.xclient.message_type = XInternAtom(dpy, "_SWF_PostMessageAtom", False);
            m.xclient.format = 32;
            m.xclient.data.l[0] = keys[i].hwnd;
            m.xclient.data.l[1] = 0x312; /* WM_HOTKEY */
            m.xclient.data.l[2] = keys[i].id;
            m.xclient.data.l[3] = ((long)keys[i].vk << 16) | keys[i].mods;
            XSendEvent(dpy, keys[i].hwnd, False, NoEventMask, &m);
            XFlush(dpy);
        }
    }
    return arg;
}

static int open_display(void)
{
    pthread_t t;
    if (dpy) return 1;
    XInitThreads();
    if (!(dpy = XOpenDisplay(NULL))) return 0;
    pthread_create(&t, NULL, wait_keys, NULL);
    return 1;
}

/* 抓取或释放一个键 (含各锁定键组合), 返回 X 是否报错 */
static int grab(int i, int on)
{
    Window root = DefaultRootWindow(dpy);
    failed = 0;
    old_handler = XSetErrorHandler(on_error);
    for (int l = 0; l < 4; l++) {
        if (on) XGrabKey(dpy, keys[i].code, keys[i].mask | locks[l], root, False, GrabModeAsync, GrabModeAsync);
        else XUngrabKey(dpy, keys[i].code, keys[i].mask | locks[l], root);
    }
    XSync(dpy, False);
    XSetErrorHandler(old_handler);
    return failed;
}

int RegisterHotKey(intptr_t hwnd, int id, unsigned mods, unsigned vk)
{
    int i;
    if (vk < 0x70 || vk > 0x87 || !open_display()) return 0; /* 仅 F1-F24 */
    for (i = 0; i < MAXKEYS && keys[i].used; i++) {}
    if (i == MAXKEYS) return 0;
    keys[i].hwnd = hwnd; keys[i].id = id; keys[i].mods = mods; keys[i].vk = vk;
    keys[i].code = XKeysymToKeycode(dpy, XK_F1 + (vk - 0x70));
    keys[i].mask = (mods & 1 ? Mod1Mask : 0) | (mods & 2 ? ControlMask : 0) |
                   (mods & 4 ? ShiftMask : 0) | (mods & 8 ? Mod4Mask : 0);
    if (grab(i, 1)) { grab(i, 0); return 0; } /* BadAccess: 别的程序已占用 */
    keys[i].used = 1;
    return 1;
}

int UnregisterHotKey(intptr_t hwnd, int id)
{
    for (int i = 0; dpy && i < MAXKEYS; i++)
        if (keys[i].used && keys[i].hwnd == hwnd && keys[i].id == id) {
            keys[i].used = 0;
            grab(i, 0);
            return 1;
        }
    return 0;
}

int SetForegroundWindow(int hwnd)
{
    Window w = (Window)(unsigned)hwnd, root, parent, *kids;
    unsigned n;
    if (!open_display()) return 0;
    /* 向上找到顶层窗口 */
    while (XQueryTree(dpy, w, &root, &parent, &kids, &n)) {
        if (kids) XFree(kids);
        if (parent == root) break;
        w = parent;
    }
    XRaiseWindow(dpy, w);
    XFlush(dpy);
    return 1;
}
