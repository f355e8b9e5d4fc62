/* Stand-in for Windows' user32 (RegisterHotKey, UnregisterHotKey, SetForegroundWindow) under
   Mono on X11: built into libuser32.so, which Mono loads for `Declare ... Lib "user32"`.
   Hotkeys are global key grabs on the root window over this library's own X connection (xcb,
   so that Mono's Xlib error handler is never involved); a thread waits on it and posts WM_HOTKEY
   (&H312) to the registered window the way Mono's own PostMessage does (a
   "_SWF_PostMessageAtom" ClientMessage). */
#include <xcb/xcb.h>
#include <pthread.h>
#include <stdint.h>
#include <stdlib.h>
#include <string.h>

#define MAXKEYS 32
#define MODS (XCB_MOD_MASK_SHIFT | XCB_MOD_MASK_CONTROL | XCB_MOD_MASK_1 | XCB_MOD_MASK_4)
static xcb_connection_t *c;
static xcb_window_t root;
static xcb_atom_t post_atom;
static struct { uint32_t hwnd; int id, mods, vk, used; xcb_keycode_t code; uint16_t mask; } keys[MAXKEYS];
/* NumLock 与 CapsLock 不影响热键 */
static const uint16_t locks[] = { 0, XCB_MOD_MASK_LOCK, XCB_MOD_MASK_2, XCB_MOD_MASK_LOCK | XCB_MOD_MASK_2 };

/* 向窗口投递 WM_HOTKEY */
static void post(int i)
{
    xcb_client_message_event_t m;
    memset(&m, 0, sizeof m);
    m.response_type = XCB_CLIENT_MESSAGE;
    m.format = 32;
    m.window = keys[i].hwnd;
    m.type = post_atom;
    m.data.data32[0] = keys[i].hwnd;
    m.data.data32[1] = 0x312; /* WM_HOTKEY */
    m.data.data32[2] = keys[i].id;
    m.data.data32[3] = (keys[i].vk << 16) | keys[i].mods;
    xcb_send_event(c, 0, keys[i].hwnd, XCB_EVENT_MASK_NO_EVENT, (const char *)&m);
    xcb_flush(c);
}

static void *wait_keys(void *arg)
{
    xcb_generic_event_t *ev;
    while ((ev = xcb_wait_for_event(c))) {
        xcb_key_press_event_t *k = (xcb_key_press_event_t *)ev;
        for (int i = 0; (ev->response_type & 0x7f) == XCB_KEY_PRESS && i < MAXKEYS; i++)
            if (keys[i].used && keys[i].code == k->detail && keys[i].mask == (k->state & MODS)) post(i);
        free(ev);
    }
    return arg;
}

static int open_display(void)
{
    pthread_t t;
    xcb_intern_atom_reply_t *a;
    if (c) return 1;
    c = xcb_connect(NULL, NULL);
    if (xcb_connection_has_error(c)) { xcb_disconnect(c); c = NULL; return 0; }
    root = xcb_setup_roots_iterator(xcb_get_setup(c)).data->root;
    a = xcb_intern_atom_reply(c, xcb_intern_atom(c, 0, 20, "_SWF_PostMessageAtom"), NULL);
    post_atom = a ? a->atom : 0;
    free(a);
    pthread_create(&t, NULL, wait_keys, NULL);
    return 1;
}

/* 键码表中找到键值对应的键码 */
static xcb_keycode_t keycode(xcb_keysym_t sym)
{
    const xcb_setup_t *s = xcb_get_setup(c);
    int n = s->max_keycode - s->min_keycode + 1;
    xcb_keycode_t code = 0;
    xcb_get_keyboard_mapping_reply_t *r =
        xcb_get_keyboard_mapping_reply(c, xcb_get_keyboard_mapping(c, s->min_keycode, n), NULL);
    if (!r) return 0;
    xcb_keysym_t *syms = xcb_get_keyboard_mapping_keysyms(r);
    for (int i = 0; !code && i < n * r->keysyms_per_keycode; i++)
        if (syms[i] == sym) code = s->min_keycode + i / r->keysyms_per_keycode;
    free(r);
    return code;
}

/* 抓取或释放一个键 (含各锁定键组合), 返回 X 是否报错 */
static int grab(int i, int on)
{
    int failed = 0;
    for (int l = 0; l < 4; l++) {
        uint16_t mask = keys[i].mask | locks[l];
        xcb_generic_error_t *e = xcb_request_check(c, on
            ? xcb_grab_key_checked(c, 0, root, mask, keys[i].code, XCB_GRAB_MODE_ASYNC, XCB_GRAB_MODE_ASYNC)
            : xcb_ungrab_key_checked(c, keys[i].code, root, mask));
        if (e) { failed = 1; free(e); }
    }
    return failed;
}

int RegisterHotKey(intptr_t hwnd, int id, unsigned mods, unsigned vk)
{
    int i;
    if (vk < 0x70 || vk > 0x87 || !open_display()) return 0; /* 仅 F1-F24 */
    for (i = 0; i < MAXKEYS && keys[i].used; i++) {}
    if (i == MAXKEYS) return 0;
    keys[i].hwnd = hwnd; keys[i].id = id; keys[i].mods = mods; keys[i].vk = vk;
    keys[i].code = keycode(0xffbe + (vk - 0x70)); /* XK_F1 起 */
    keys[i].mask = (mods & 1 ? XCB_MOD_MASK_1 : 0) | (mods & 2 ? XCB_MOD_MASK_CONTROL : 0) |
                   (mods & 4 ? XCB_MOD_MASK_SHIFT : 0) | (mods & 8 ? XCB_MOD_MASK_4 : 0);
    if (!keys[i].code) return 0;
    if (grab(i, 1)) { grab(i, 0); return 0; } /* BadAccess: 别的程序已占用 */
    keys[i].used = 1;
    return 1;
}

int UnregisterHotKey(intptr_t hwnd, int id)
{
    for (int i = 0; c && i < MAXKEYS; i++)
        if (keys[i].used && keys[i].hwnd == (uint32_t)hwnd && keys[i].id == id) {
            keys[i].used = 0;
            grab(i, 0);
            return 1;
        }
    return 0;
}

int SetForegroundWindow(int hwnd)
{
    xcb_window_t w = (xcb_window_t)hwnd;
    uint32_t above = XCB_STACK_MODE_ABOVE;
    xcb_query_tree_reply_t *r;
    if (!open_display()) return 0;
    /* 向上找到顶层窗口 */
    while ((r = xcb_query_tree_reply(c, xcb_query_tree(c, w), NULL))) {
        int top = r->parent == r->root;
        if (!top) w = r->parent;
        free(r);
        if (top) break;
    }
    xcb_configure_window(c, w, XCB_CONFIG_WINDOW_STACK_MODE, &above);
    xcb_flush(c);
    return 1;
}
