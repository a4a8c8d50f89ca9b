/* Stand-in for the two user32 calls that the splash screen and its loading program make, for
 * Mono on Linux, where there is no user32. The App.config of each of the two maps user32.dll to this
 * libuser32.so; Windows ignores that map and uses its own user32.
 * RegisterWindowMessageA gives the same number, in 0xC000 to 0xFFFF, for the same string in every
 * process. BroadcastSystemMessage posts the message to every window of the X display the way
 * Mono's WinForms takes a posted message: a ClientMessage of the atom "_SWF_PostMessageAtom". */
#include <X11/Xlib.h>

int RegisterWindowMessageA(const char *name)
{
    unsigned int hash = 2166136261u;
    while (*name)
        hash = (hash ^ (unsigned char)*name++) * 16777619u;
    return 0xC000 + (hash % 0x4000);
}

static void post(Display *display, Window window, Atom atom, int message, int wParam, int lParam)
{
    Window root, parent, *children;
    unsigned int count;
    XEvent event = {0};
    event.xclient.type = ClientMessage;
    event.xclient.window = window;
    event.xclient.message_type = atom;
    event.xclient.format = 32;
    event.xclient.data.l[0] = window;
    event.xclient.data.l[1] = message;
    event.xclient.data.l[2] = wParam;
    event.xclient.data.l[3] = lParam;
    XSendEvent(display, window, False, NoEventMask, &event);
    if (XQueryTree(display, window, &root, &parent, &children, &count)) {
        for (unsigned int i = 0; i < count; i++)
            post(display, children[i], atom, message, wParam, lParam);
        if (children)
            XFree(children);
    }
}

int BroadcastSystemMessage(int flags, int *recipients, int message, int wParam, int lParam)
{
    Display *display = XOpenDisplay(NULL);
    if (!display)
        return -1;
    Window root = DefaultRootWindow(display);
    post(display, root, XInternAtom(display, "_SWF_PostMessageAtom", False), message, wParam, lParam);
    XCloseDisplay(display);
    return 1;
}
