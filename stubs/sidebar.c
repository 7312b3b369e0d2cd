/* Stand-in for the desktop sidebar: one window of class SideBar_AppBarWindow, 150 px wide and the
   screen's full height, docked along the right edge and reserving it with _NET_WM_STRUT. */
#include <X11/Xlib.h>
#include <X11/Xatom.h>
#include <X11/Xutil.h>

int main(void)
{
    Display *dpy = XOpenDisplay(NULL);
    if (!dpy)
        return 1;
    int s = DefaultScreen(dpy), w = 150, width = DisplayWidth(dpy, s), height = DisplayHeight(dpy, s);
    Window win = XCreateSimpleWindow(dpy, RootWindow(dpy, s), width - w, 0, w, height, 0, 0, 0x335577);
    XClassHint hint = { "sidebar", "SideBar_AppBarWindow" };
    XSizeHints size = { .flags = PPosition | PSize, .x = width - w, .width = w, .height = height };
    long strut[4] = { 0, w, 0, 0 };
    Atom dock = XInternAtom(dpy, "_NET_WM_WINDOW_TYPE_DOCK", False);
    XSetClassHint(dpy, win, &hint);
    XSetWMNormalHints(dpy, win, &size);
    XStoreName(dpy, win, "Sidebar");
    XChangeProperty(dpy, win, XInternAtom(dpy, "_NET_WM_STRUT", False), XA_CARDINAL, 32, PropModeReplace, (unsigned char *)strut, 4);
    XChangeProperty(dpy, win, XInternAtom(dpy, "_NET_WM_WINDOW_TYPE", False), XA_ATOM, 32, PropModeReplace, (unsigned char *)&dock, 1);
    XMapWindow(dpy, win);
    for (XEvent e;;)
        XNextEvent(dpy, &e);
}
