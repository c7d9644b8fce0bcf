/*
 * Stand-in for the two user32.dll functions WinAPI.SetWindowToTop (JalreNor.Library) declares
 * from "user32": FindWindowA and SetForegroundWindow, on Xlib. Built into libuser32.so next to the
 * assemblies, where Mono finds it for "user32". A window handle here is an X window id.
 */
#include <stdint.h>
#include <string.h>
#include <X11/Xlib.h>
#include <X11/Xatom.h>
#include <X11/Xutil.h>

static int x_failed;

/* Counts an X error on this library's own connection instead of ending the process. */
static int note_error(Display *display, XErrorEvent *error)
{
    (void)display;
    (void)error;
    x_failed = 1;
    return 0;
}

static Window *window_list(Display *display, Atom property, unsigned long *count)
{
    Atom type;
    int format;
    unsigned long after;
    unsigned char *data = NULL;

    *count = 0;
    if (XGetWindowProperty(display, DefaultRootWindow(display), property, 0, 65536, False,
                           XA_WINDOW, &type, &format, count, &after, &data) != Success
        || type != XA_WINDOW) {
        if (data)
            XFree(data);
        *count = 0;
        return NULL;
    }
    return (Window *)data;
}

static int has_title(Display *display, Window window, const char *title)
{
    Atom type;
    int format, same = 0;
    unsigned long count, after;
    unsigned char *data = NULL;
    char *name = NULL;

    if (XGetWindowProperty(display, window, XInternAtom(display, "_NET_WM_NAME", False), 0, 65536,
                           False, XInternAtom(display, "UTF8_STRING", False), &type, &format,
                           &count, &after, &data) == Success && data) {
        same = strcmp((char *)data, title) == 0;
        XFree(data);
        if (count > 0)
            return same;
    }
    if (XFetchName(display, window, &name) && name) {
        same = strcmp(name, title) == 0;
        XFree(name);
    }
    return same;
}

/*
 * Finds a top-level window by its title: the clients a window manager lists in _NET_CLIENT_LIST,
 * or without one the children of the root window, topmost first. The program passes no class
 * name, so class_name is not looked at. Returns the X window id, or 0 when none has the title.
 */
intptr_t FindWindowA(const char *class_name, const char *title)
{
    Display *display;
    Window root, parent, *windows = NULL, found = 0;
    unsigned int count = 0;
    unsigned long listed;
    XErrorHandler previous;

    (void)class_name;
    if (!title || !(display = XOpenDisplay(NULL)))
        return 0;
    x_failed = 0;
    previous = XSetErrorHandler(note_error);
    windows = window_list(display, XInternAtom(display, "_NET_CLIENT_LIST_STACKING", False), &listed);
    if (windows)
        count = (unsigned int)listed;
    else if (!XQueryTree(display, DefaultRootWindow(display), &root, &parent, &windows, &count))
        count = 0;
    for (unsigned int i = count; i-- > 0 && !found;)
        if (has_title(display, windows[i], title))
            found = windows[i];
    if (windows)
        XFree(windows);
    XSync(display, False);
    XSetErrorHandler(previous);
    XCloseDisplay(display);
    return (intptr_t)found;
}

/*
 * Raises the window and gives it the input focus; asks a window manager, if one runs, to
 * activate it. Returns non-zero when that was done, 0 for no window or one X refused.
 */
int SetForegroundWindow(intptr_t hwnd)
{
    Display *display;
    Window window = (Window)hwnd;
    XErrorHandler previous;
    XEvent event;
    int done;

    if (!window || !(display = XOpenDisplay(NULL)))
        return 0;
    x_failed = 0;
    previous = XSetErrorHandler(note_error);
    XRaiseWindow(display, window);
    XSetInputFocus(display, window, RevertToParent, CurrentTime);
    memset(&event, 0, sizeof event);
    event.xclient.type = ClientMessage;
    event.xclient.window = window;
    event.xclient.message_type = XInternAtom(display, "_NET_ACTIVE_WINDOW", False);
    event.xclient.format = 32;
    event.xclient.data.l[0] = 2; /* a request from a pager-like tool */
    event.xclient.data.l[1] = CurrentTime;
    XSendEvent(display, DefaultRootWindow(display), False,
               SubstructureRedirectMask | SubstructureNotifyMask, &event);
    XSync(display, False);
    done = !x_failed;
    XSetErrorHandler(previous);
    XCloseDisplay(display);
    return done;
}
