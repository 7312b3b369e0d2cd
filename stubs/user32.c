/* Stand-in for the parts of Windows' user32 and shell32 that the program calls, on the X display.
   Built as libuser32.so; libshell32.so is a link to the same file, so both share one connection. */
#include <X11/Xlib.h>
#include <X11/Xutil.h>
#include <pthread.h>
#include <stdint.h>
#include <string.h>

typedef struct { int left, top, right, bottom; } RECT;
typedef struct { int cbSize; intptr_t hwnd; intptr_t uCallbackMessage; int uEdge; RECT rc; char *lParam; } APPBARDATA;

static Display *dpy;
static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;

static Display *enter(void)
{
    pthread_mutex_lock(&lock);
    if (!dpy)
        dpy = XOpenDisplay(NULL);
    return dpy;
}

static intptr_t leave(intptr_t result)
{
    if (dpy)
        XSync(dpy, False);
    pthread_mutex_unlock(&lock);
    return result;
}

static Window find(Window w, const char *cls, const char *name)
{
    XClassHint hint;
    char *title = NULL;
    Window root, parent, *children = NULL, found = 0;
    unsigned int n;
    if (XGetClassHint(dpy, w, &hint)) {
        found = hint.res_class && strcmp(hint.res_class, cls) == 0 ? w : 0;
        if (found && name)
            found = XFetchName(dpy, w, &title) && strcmp(title, name) == 0 ? w : 0;
        XFree(title);
        XFree(hint.res_name);
        XFree(hint.res_class);
    }
    if (!found && XQueryTree(dpy, w, &root, &parent, &children, &n))
        for (unsigned int i = 0; i < n && !found; i++)
            found = find(children[i], cls, name);
    XFree(children);
    return found;
}

intptr_t FindWindowA(const char *cls, const char *name)
{
    if (!enter() || !cls)
        return leave(0);
    return leave(find(DefaultRootWindow(dpy), cls, name));
}

intptr_t ShowWindowAsync(intptr_t hwnd, int cmd)
{
    if (!enter() || !hwnd)
        return leave(0);
    if (cmd == 1)
        XMapRaised(dpy, hwnd);
    else if (cmd == 11)
        XWithdrawWindow(dpy, hwnd, DefaultScreen(dpy));
    return leave(1);
}

intptr_t GetWindowRect(intptr_t hwnd, RECT *rect)
{
    XWindowAttributes a;
    Window child;
    if (!enter() || !hwnd || !XGetWindowAttributes(dpy, hwnd, &a))
        return leave(0);
    XTranslateCoordinates(dpy, hwnd, a.root, 0, 0, &rect->left, &rect->top, &child);
    rect->right = rect->left + a.width;
    rect->bottom = rect->top + a.height;
    return leave(1);
}

int GetAsyncKeyState(int vk)
{
    Window root, child;
    int x, y, wx, wy;
    unsigned int mask = 0;
    if (enter())
        XQueryPointer(dpy, DefaultRootWindow(dpy), &root, &child, &x, &y, &wx, &wy, &mask);
    leave(0);
    return (vk == 1 && (mask & Button1Mask)) || (vk == 2 && (mask & Button3Mask)) ? 0x8000 : 0;
}

intptr_t SHAppBarMessage(int msg, APPBARDATA *data)
{
    if (!enter() || msg != 1 || !data->hwnd)
        return leave(0);
    XDeleteProperty(dpy, data->hwnd, XInternAtom(dpy, "_NET_WM_STRUT", False));
    XDeleteProperty(dpy, data->hwnd, XInternAtom(dpy, "_NET_WM_STRUT_PARTIAL", False));
    return leave(1);
}
