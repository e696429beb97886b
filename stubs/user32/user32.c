/*
 * user32.c - a native stand-in for the Windows desktop's user32.dll, so that the Visual Basic
 * WinForms program (built for net48) can run under Mono on Linux (for instance under Xvfb).
 *
 * This is the one part of the project that is not Visual Basic. It is not Windows' user32: it
 * exports only the few functions the program imports (grep `Lib "user32"` and `user32.dll` in
 * the .vb files of src/) and gives each the smallest behaviour the program relies on. build.sh
 * compiles it into both names Mono probes in the exe's folder: user32.dll (for
 * DllImport("user32.dll")) and libuser32.so (for VB `Declare ... Lib "user32"`).
 *
 * Marshalling under Mono on Linux: strings (String and StringBuilder) with CharSet.Ansi or
 * CharSet.Auto arrive as NUL-terminated UTF-8 char*, Boolean as a 4-byte int, Short as int16,
 * IntPtr as a pointer-sized integer. The ...A and ...W aliases exist only because Mono may look up
 * the suffixed name; both receive UTF-8 too, since nothing in the program uses CharSet.Unicode.
 *
 *   SystemParametersInfo (+A/W)  SPI_SETDESKWALLPAPER (0x14) stores the path in a file and
 *                                SPI_GETDESKWALLPAPER (0x73) copies it back into the buffer of
 *                                uParam bytes (Windows' own default wallpaper until one is set),
 *                                so the running program and a second
 *                                process see the same "desktop". The file is
 *                                $USER32_STANDIN_DIR/wallpaper, else
 *                                $HOME/.config/user32-standin/wallpaper. Other actions fail (0).
 *   RegisterHotKey / UnregisterHotKey  keep a small in-process table; no key is ever delivered.
 *   FindWindow (+A/W)            looks for an X window (children of the root window, down a few
 *                                levels) whose _NET_WM_NAME or WM_NAME equals the window name and,
 *                                if a class is given, whose WM_CLASS matches it. Returns the X
 *                                window id, or 0 when none matches or no display can be opened.
 *   SendMessage (+A/W)           WM_COPYDATA (a second start waking the first) is posted into
 *                                the message loop of the window FindWindow returned: Mono's X11
 *                                driver reads a ClientMessage of type _SWF_PostMessageAtom as a
 *                                posted message (hwnd, message, wParam, lParam), and the form's
 *                                handle is the only child of its titled X window. The data are
 *                                not carried and there is no wait for the answer. Other messages
 *                                do nothing. Returns 0.
 *   SetWindowText (+A/W)         does nothing, returns 1.
 *   DestroyIcon                  returns 1 (Mono's icons are not native handles to free).
 *   GetAsyncKeyState             returns 0: no key is ever reported down.
 */

#define _GNU_SOURCE
#include <errno.h>
#include <fcntl.h>
#include <pthread.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>
#include <sys/types.h>
#include <unistd.h>

#include <X11/Xatom.h>
#include <X11/Xlib.h>
#include <X11/Xutil.h>

#define EXPORT __attribute__((visibility("default")))

typedef int32_t BOOL;     /* VB Boolean: 4 bytes */
typedef uint32_t UINT;
typedef intptr_t HANDLE_T; /* HWND, HICON, WPARAM, LPARAM, LRESULT: pointer sized */

#define SPI_SETDESKWALLPAPER 0x0014u
#define SPI_GETDESKWALLPAPER 0x0073u

/* ------------------------------------------------------------------------------------------ */
/* Wallpaper file                                                                              */
/* ------------------------------------------------------------------------------------------ */

/* mkdir -p for the folders of a path (the last component is the file and is not created). */
static int make_parent_dirs(const char *file)
{
    char *p, *copy = strdup(file);
    if (!copy)
        return -1;
    for (p = copy + 1; *p; p++) {
        if (*p != '/')
            continue;
        *p = '\0';
        if (mkdir(copy, 0700) != 0 && errno != EEXIST) {
            free(copy);
            return -1;
        }
        *p = '/';
    }
    free(copy);
    return 0;
}

/* The file holding the wallpaper path, malloc'ed; NULL when neither variable is usable. */
static char *wallpaper_file(void)
{
    const char *dir = getenv("USER32_STANDIN_DIR");
    const char *home;
    char *path = NULL;

    if (dir && *dir) {
        if (asprintf(&path, "%s/wallpaper", dir) < 0)
            path = NULL;
        return path;
    }
    home = getenv("HOME");
    if (!home || !*home)
        return NULL;
    if (asprintf(&path, "%s/.config/user32-standin/wallpaper", home) < 0)
        path = NULL;
    return path;
}

/* Writes the path (exact bytes, no newline) through a temporary file and rename(), so that a
 * process reading at the same moment sees either the old or the new path, never half of one. */
static BOOL set_wallpaper(const char *value)
{
    char *file = wallpaper_file();
    char *tmp = NULL;
    size_t len = value ? strlen(value) : 0;
    BOOL ok = 0;
    int fd;

    if (!file)
        return 0;
    if (make_parent_dirs(file) != 0 || asprintf(&tmp, "%s.%ld.tmp", file, (long)getpid()) < 0) {
        free(file);
        return 0;
    }
    fd = open(tmp, O_WRONLY | O_CREAT | O_TRUNC, 0600);
    if (fd >= 0) {
        size_t done = 0;
        while (done < len) {
            ssize_t n = write(fd, value + done, len - done);
            if (n < 0) {
                if (errno == EINTR)
                    continue;
                break;
            }
            done += (size_t)n;
        }
        if (close(fd) == 0 && done == len && rename(tmp, file) == 0)
            ok = 1;
        else
            unlink(tmp);
    }
    free(tmp);
    free(file);
    return ok;
}

/* Length of the longest prefix of s (at most max bytes) that does not cut a UTF-8 sequence. */
static size_t utf8_prefix(const char *s, size_t len, size_t max)
{
    size_t n;
    if (len <= max)
        return len;
    n = max;
    /* Step back over continuation bytes (10xxxxxx) to the start of the cut sequence. */
    while (n > 0 && ((unsigned char)s[n] & 0xC0) == 0x80)
        n--;
    return n;
}

/* Windows' own wallpaper, which a desktop shows until another is set. */
#define DEFAULT_WALLPAPER "C:\\Windows\\Web\\Wallpaper\\Windows\\img0.jpg"

/* Copies the stored path into buf (size bytes, NUL included); the default when none is stored. */
static BOOL get_wallpaper(char *buf, UINT size)
{
    char *file;
    char *data = NULL;
    size_t len = 0, cap = 0;
    FILE *f;

    if (!buf || size == 0)
        return 0;
    buf[0] = '\0';
    file = wallpaper_file();
    if (!file)
        return 0;
    f = fopen(file, "rb");
    free(file);
    if (!f) {
        strncat(buf, DEFAULT_WALLPAPER, (size_t)size - 1);
        return 1;
    }
    for (;;) {
        size_t n;
        if (len == cap) {
            char *grown = realloc(data, cap ? cap * 2 : 512);
            if (!grown)
                break;
            data = grown;
            cap = cap ? cap * 2 : 512;
        }
        n = fread(data + len, 1, cap - len, f);
        if (n == 0)
            break;
        len += n;
    }
    fclose(f);
    if (data) {
        size_t n = utf8_prefix(data, len, (size_t)size - 1);
        memcpy(buf, data, n);
        buf[n] = '\0';
        free(data);
    }
    return 1;
}

EXPORT BOOL SystemParametersInfo(UINT uiAction, UINT uiParam, void *pvParam, UINT fWinIni)
{
    (void)fWinIni;
    switch (uiAction) {
    case SPI_SETDESKWALLPAPER:
        return set_wallpaper((const char *)pvParam);
    case SPI_GETDESKWALLPAPER:
        return get_wallpaper((char *)pvParam, uiParam);
    default:
        errno = EINVAL;
        return 0;
    }
}
EXPORT BOOL SystemParametersInfoA(UINT, UINT, void *, UINT) __attribute__((alias("SystemParametersInfo")));
EXPORT BOOL SystemParametersInfoW(UINT, UINT, void *, UINT) __attribute__((alias("SystemParametersInfo")));

/* ------------------------------------------------------------------------------------------ */
/* Hotkeys                                                                                     */
/* ------------------------------------------------------------------------------------------ */

#define MAX_HOTKEYS 64

static struct hotkey {
    int used;
    HANDLE_T hwnd;
    int32_t id;
    UINT mods;
    UINT vk;
} hotkeys[MAX_HOTKEYS];
static pthread_mutex_t hotkeys_lock = PTHREAD_MUTEX_INITIALIZER;

EXPORT BOOL RegisterHotKey(HANDLE_T hWnd, int32_t id, UINT fsModifiers, UINT vk)
{
    int i, slot = -1;
    pthread_mutex_lock(&hotkeys_lock);
    for (i = 0; i < MAX_HOTKEYS; i++) {
        if (hotkeys[i].used && hotkeys[i].hwnd == hWnd && hotkeys[i].id == id) {
            slot = i; /* re-registration of the same (window, id) replaces it */
            break;
        }
        if (!hotkeys[i].used && slot < 0)
            slot = i;
    }
    if (slot >= 0) {
        hotkeys[slot].used = 1;
        hotkeys[slot].hwnd = hWnd;
        hotkeys[slot].id = id;
        hotkeys[slot].mods = fsModifiers;
        hotkeys[slot].vk = vk;
    }
    pthread_mutex_unlock(&hotkeys_lock);
    return 1; /* even when the table is full: nothing is delivered either way */
}

EXPORT BOOL UnregisterHotKey(HANDLE_T hWnd, int32_t id)
{
    int i;
    BOOL found = 0;
    pthread_mutex_lock(&hotkeys_lock);
    for (i = 0; i < MAX_HOTKEYS; i++) {
        if (hotkeys[i].used && hotkeys[i].hwnd == hWnd && hotkeys[i].id == id) {
            hotkeys[i].used = 0;
            found = 1;
        }
    }
    pthread_mutex_unlock(&hotkeys_lock);
    return found; /* as on Windows: 0 when that hotkey was not registered */
}

/* ------------------------------------------------------------------------------------------ */
/* FindWindow through libX11                                                                   */
/* ------------------------------------------------------------------------------------------ */

#define FIND_DEPTH 3 /* root's children; with a window manager, frame -> (wrapper ->) client */

/* Windows may vanish while they are walked; their BadWindow errors are ignored. */
static int ignore_x_error(Display *d, XErrorEvent *e)
{
    (void)d;
    (void)e;
    return 0;
}

/* 1 when the property (any 8-bit text type) holds exactly name. */
static int property_equals(Display *d, Window w, Atom prop, const char *name)
{
    Atom type = None;
    int format = 0, equal = 0;
    unsigned long count = 0, after = 0;
    unsigned char *value = NULL;
    size_t len = strlen(name);

    if (prop == None)
        return 0;
    if (XGetWindowProperty(d, w, prop, 0, (long)(len / 4 + 2), False, AnyPropertyType, &type,
                           &format, &count, &after, &value) != Success)
        return 0;
    if (value && format == 8 && after == 0 && count == len && memcmp(value, name, len) == 0)
        equal = 1;
    if (value)
        XFree(value);
    return equal;
}

/* WM_NAME in COMPOUND_TEXT (XStoreName of non-Latin-1 text, say) compared after conversion. */
static int wm_name_converted_equals(Display *d, Window w, const char *name)
{
    XTextProperty tp;
    char **list = NULL;
    int n = 0, equal = 0;

    if (!XGetWMName(d, w, &tp))
        return 0;
    if (tp.value && tp.format == 8 &&
        Xutf8TextPropertyToTextList(d, &tp, &list, &n) >= Success && list) {
        if (n > 0 && list[0] && strcmp(list[0], name) == 0)
            equal = 1;
        XFreeStringList(list);
    }
    if (tp.value)
        XFree(tp.value);
    return equal;
}

static int name_matches(Display *d, Window w, const char *name, Atom net_wm_name)
{
    if (!name)
        return 1; /* no window name given: any name */
    return property_equals(d, w, net_wm_name, name) ||
           property_equals(d, w, XA_WM_NAME, name) ||
           wm_name_converted_equals(d, w, name);
}

static int class_matches(Display *d, Window w, const char *cls)
{
    XClassHint hint = {NULL, NULL};
    int equal = 0;

    if (!cls || !*cls)
        return 1; /* no class given: any class */
    if (!XGetClassHint(d, w, &hint))
        return 0;
    if ((hint.res_name && strcmp(hint.res_name, cls) == 0) ||
        (hint.res_class && strcmp(hint.res_class, cls) == 0))
        equal = 1;
    if (hint.res_name)
        XFree(hint.res_name);
    if (hint.res_class)
        XFree(hint.res_class);
    return equal;
}

/* Searches the children of parent, topmost first, each before its own children. */
static Window find_in_children(Display *d, Window parent, int depth, const char *cls,
                               const char *name, Atom net_wm_name)
{
    Window root_ret, parent_ret, *children = NULL, found = 0;
    unsigned int n = 0;

    if (depth <= 0 || !XQueryTree(d, parent, &root_ret, &parent_ret, &children, &n))
        return 0;
    while (n > 0 && !found) {
        Window w = children[--n]; /* XQueryTree lists bottom to top */
        if (name_matches(d, w, name, net_wm_name) && class_matches(d, w, cls))
            found = w;
        else
            found = find_in_children(d, w, depth - 1, cls, name, net_wm_name);
    }
    if (children)
        XFree(children);
    return found;
}

EXPORT HANDLE_T FindWindow(const char *lpClassName, const char *lpWindowName)
{
    Display *d = XOpenDisplay(NULL); /* $DISPLAY */
    int (*old_handler)(Display *, XErrorEvent *);
    Window found = 0;
    int s;

    if (!d)
        return 0;
    old_handler = XSetErrorHandler(ignore_x_error);
    Atom net_wm_name = XInternAtom(d, "_NET_WM_NAME", True); /* None if nobody ever set it */
    for (s = 0; s < ScreenCount(d) && !found; s++)
        found = find_in_children(d, RootWindow(d, s), FIND_DEPTH, lpClassName, lpWindowName,
                                 net_wm_name);
    XSync(d, False);
    XSetErrorHandler(old_handler);
    XCloseDisplay(d);
    return (HANDLE_T)found;
}
EXPORT HANDLE_T FindWindowA(const char *, const char *) __attribute__((alias("FindWindow")));
EXPORT HANDLE_T FindWindowW(const char *, const char *) __attribute__((alias("FindWindow")));

/* ------------------------------------------------------------------------------------------ */
/* The rest                                                                                    */
/* ------------------------------------------------------------------------------------------ */

#define WM_COPYDATA 0x004Au

/* WM_COPYDATA to another instance is posted to the form inside the titled window hWnd, without
   its data; WM_SETREDRAW and the rest are not carried. The result is 0. */
EXPORT HANDLE_T SendMessage(HANDLE_T hWnd, UINT msg, HANDLE_T wParam, HANDLE_T lParam)
{
    Window root_ret, parent_ret, *children = NULL;
    unsigned int n = 0;
    int (*old_handler)(Display *, XErrorEvent *);
    Display *d;

    (void)lParam;
    if (msg != WM_COPYDATA || !(d = XOpenDisplay(NULL)))
        return 0;
    old_handler = XSetErrorHandler(ignore_x_error);
    if (XQueryTree(d, (Window)hWnd, &root_ret, &parent_ret, &children, &n) && n > 0) {
        XEvent e;
        memset(&e, 0, sizeof e);
        e.xclient.type = ClientMessage;
        e.xclient.window = children[0];
        e.xclient.message_type = XInternAtom(d, "_SWF_PostMessageAtom", False);
        e.xclient.format = 32;
        e.xclient.data.l[0] = (long)children[0];
        e.xclient.data.l[1] = (long)msg;
        e.xclient.data.l[2] = (long)wParam;
        XSendEvent(d, children[0], False, NoEventMask, &e);
    }
    if (children)
        XFree(children);
    XSync(d, False);
    XSetErrorHandler(old_handler);
    XCloseDisplay(d);
    return 0;
}
EXPORT HANDLE_T SendMessageA(HANDLE_T, UINT, HANDLE_T, HANDLE_T) __attribute__((alias("SendMessage")));
EXPORT HANDLE_T SendMessageW(HANDLE_T, UINT, HANDLE_T, HANDLE_T) __attribute__((alias("SendMessage")));

EXPORT BOOL SetWindowText(HANDLE_T hWnd, const char *lpString)
{
    (void)hWnd;
    (void)lpString;
    return 1;
}
EXPORT BOOL SetWindowTextA(HANDLE_T, const char *) __attribute__((alias("SetWindowText")));
EXPORT BOOL SetWindowTextW(HANDLE_T, const char *) __attribute__((alias("SetWindowText")));

EXPORT BOOL DestroyIcon(HANDLE_T hIcon)
{
    (void)hIcon;
    return 1;
}

EXPORT int16_t GetAsyncKeyState(int32_t vKey)
{
    (void)vKey;
    return 0;
}
