/*
 * Stand-in for the Windows API (user32, gdi32, kernel32) on Mono under X11.
 * It exports only the functions that the program calls on this platform and works them
 * through the X display, where Mono's Windows Forms keeps its windows: a window handle is
 * the X window that Mono uses as the control's Handle, and a posted message is the X client
 * message that Mono's X11 driver turns into a window message ("_SWF_PostMessageAtom").
 * Built by the README's build command; Mono loads it through a dllmap.
 */
#include <X11/Xlib.h>
#include <X11/Xutil.h>
#include <X11/extensions/XRes.h>
#include <poll.h>
#include <stdint.h>
#include <string.h>
#include <sys/syscall.h>
#include <unistd.h>

static Display *dpy;

static Display *display(void)
{
    if (!dpy)
        dpy = XOpenDisplay(NULL);
    return dpy;
}

/* The screen needs no device context here; any non-zero value stands for it. */
intptr_t GetDC(int hwnd) { return 1; }
int64_t ReleaseDC(int hwnd, intptr_t hdc) { return 1; }

/* LOGPIXELSX (88) and LOGPIXELSY (90): this stand-in's screen has 96 pixels per inch. */
int GetDeviceCaps(intptr_t hdc, int index) { return (index == 88 || index == 90) ? 96 : 0; }

/* Ids of registered messages lie in 0xC000..0xFFFF; the string alone picks the id, so
 * every process that registers the same string gets the same id. */
int RegisterWindowMessage(const char *name)
{
    uint32_t h = 2166136261u;
    for (; *name; name++)
        h = (h ^ (unsigned char)*name) * 16777619u;
    return 0xC000 + (int)(h % 0x4000);
}

/* WM_CLOSE (0x10) goes as X11's own close request, WM_DELETE_WINDOW, which Mono turns into
 * WM_CLOSE for the form that the window belongs to, whichever of its windows it is. */
static int post(Display *d, Window w, int msg, intptr_t wParam, intptr_t lParam)
{
    XEvent ev;
    memset(&ev, 0, sizeof ev);
    ev.xclient.type = ClientMessage;
    ev.xclient.window = w;
    ev.xclient.format = 32;
    if (msg == 0x10) {
        ev.xclient.message_type = XInternAtom(d, "WM_PROTOCOLS", False);
        ev.xclient.data.l[0] = (long)XInternAtom(d, "WM_DELETE_WINDOW", False);
    } else {
        ev.xclient.message_type = XInternAtom(d, "_SWF_PostMessageAtom", False);
        ev.xclient.data.l[0] = (long)w;
        ev.xclient.data.l[1] = msg;
        ev.xclient.data.l[2] = (long)wParam;
        ev.xclient.data.l[3] = (long)lParam;
    }
    return XSendEvent(d, w, False, NoEventMask, &ev) != 0;
}

int PostMessageA(intptr_t hwnd, int msg, int wParam, int lParam)
{
    Display *d = display();
    if (!d || !hwnd)
        return 0;
    int ok = post(d, (Window)hwnd, msg, wParam, lParam);
    XFlush(d);
    return ok;
}

/* Posts the message to every window on the display, since a window manager may put a form's
 * handle deep below the top-level windows; windows that do not know the message ignore it.
 * A copy that broadcasts before it has any window, as the program does, reaches only the
 * other processes. */
static int post_all(Display *d, Window w, int msg, int wParam, int lParam)
{
    Window root, parent, *kids;
    unsigned int n, i;
    int sent = post(d, w, msg, wParam, lParam);
    if (XQueryTree(d, w, &root, &parent, &kids, &n)) {
        for (i = 0; i < n; i++)
            sent += post_all(d, kids[i], msg, wParam, lParam);
        if (kids)
            XFree(kids);
    }
    return sent;
}

int BroadcastSystemMessage(int flags, int *recipients, int msg, int wParam, int lParam)
{
    Display *d = display();
    int sent;
    if (!d)
        return -1;
    sent = post_all(d, DefaultRootWindow(d), msg, wParam, lParam);
    XFlush(d);
    return sent > 0 ? 1 : 0;
}

/* The application window whose name is the title, nearest the root, and one on the screen
 * before a hidden one. An application window is one with a window type for the window manager,
 * which Mono gives each of its windows; the hidden helper windows of toolkits such as GTK, named
 * after the program, have none. */
static int app_window(Display *d, Window w)
{
    Atom type;
    int format;
    unsigned long n, rest;
    unsigned char *data = NULL;
    XGetWindowProperty(d, w, XInternAtom(d, "_NET_WM_WINDOW_TYPE", False), 0, 1, False, AnyPropertyType,
                       &type, &format, &n, &rest, &data);
    if (data)
        XFree(data);
    return type != None;
}

intptr_t FindWindowA(const char *className, const char *title)
{
    Display *d = display();
    Window level[4096], next[4096], root, parent, *kids, hidden = 0;
    unsigned int n, i, j, count = 1, found;
    char *name;
    XWindowAttributes attrs;
    if (!d || !title)
        return 0;
    level[0] = DefaultRootWindow(d);
    while (count > 0) {
        for (i = 0, found = 0; i < count; i++) {
            if (XFetchName(d, level[i], &name) && name) {
                int match = strcmp(name, title) == 0 && app_window(d, level[i]);
                XFree(name);
                if (match && XGetWindowAttributes(d, level[i], &attrs) && attrs.map_state == IsViewable)
                    return (intptr_t)level[i];
                if (match && !hidden)
                    hidden = level[i];
            }
            if (XQueryTree(d, level[i], &root, &parent, &kids, &n)) {
                for (j = 0; j < n && found < 4096; j++)
                    next[found++] = kids[j];
                if (kids)
                    XFree(kids);
            }
        }
        memcpy(level, next, found * sizeof(Window));
        count = found;
    }
    return (intptr_t)hidden;
}

/* Mono shows a window's text on the X window that it keeps around the handle's own. */
int SetWindowTextA(intptr_t hwnd, const char *text)
{
    Display *d = display();
    Window w = (Window)hwnd, root, parent, *kids;
    unsigned int n;
    if (!d || !hwnd)
        return 0;
    if (!app_window(d, w) && XQueryTree(d, w, &root, &parent, &kids, &n)) {
        if (kids)
            XFree(kids);
        if (app_window(d, parent))
            w = parent;
    }
    text = text ? text : "";
    XStoreName(d, w, text);
    XChangeProperty(d, w, XInternAtom(d, "_NET_WM_NAME", False), XInternAtom(d, "UTF8_STRING", False), 8,
                    PropModeReplace, (const unsigned char *)text, (int)strlen(text));
    XFlush(d);
    return 1;
}

/* A window's process is the one of the X client that made the window (X-Resource extension). */
int GetWindowThreadProcessId(intptr_t hwnd, int *pid)
{
    Display *d = display();
    XResClientIdSpec spec = { (XID)hwnd, XRES_CLIENT_ID_PID_MASK };
    XResClientIdValue *ids = NULL;
    long count = 0;
    *pid = 0;
    if (d && XResQueryClientIds(d, 1, &spec, &count, &ids) == Success && count > 0)
        *pid = XResGetClientPid(&ids[0]);
    XResClientIdsDestroy(count, ids);
    return *pid > 0 ? *pid : 0;
}

/* A process handle is a pidfd of the process, which is signalled when the process ends. */
intptr_t OpenProcess(int access, int inherit, int pid)
{
    int fd = (int)syscall(SYS_pidfd_open, pid, 0);
    return fd < 0 ? 0 : fd;
}

/* Only a process handle is waitable: WAIT_OBJECT_0 (0) when its process has ended, WAIT_TIMEOUT
 * (0x102) once the milliseconds have run out, and WAIT_FAILED for any other handle, as a window's. */
int WaitForSingleObject(intptr_t handle, int milliseconds)
{
    struct pollfd p = { (int)handle, POLLIN, 0 };
    int ready = handle > 0 ? poll(&p, 1, milliseconds) : -1;
    return ready < 0 || (p.revents & POLLNVAL) ? (int)0xFFFFFFFF : ready ? 0 : 0x102;
}
