/* Stand-in for FindWindowEx of Windows' user32.dll, as Builder's Funktionen.HWND calls it:
   the windows are X11 windows (Mono's Windows Forms windows under Xvfb or a display). Class and
   title are not compared: HWND always passes Nothing for both. Built as libuser32.dll.so, the
   name under which Mono looks for Lib "user32.dll".
   As on Windows, the children come from the top of the stacking order (a container's Controls(0))
   down, and each is given as the control's own window: under Mono a control is a frame window
   holding one client window, its Handle, so a frame's single child is given in its place. */
#include <X11/Xlib.h>

static Display *display;

/* The control's own window of a child: a frame's single child, else the child itself. */
static Window own_window(Window w)
{
    Window root, up, *children = NULL, own = w;
    unsigned int count = 0;
    if (XQueryTree(display, w, &root, &up, &children, &count) && count == 1) own = children[0];
    if (children) XFree(children);
    return own;
}

unsigned long FindWindowEx(unsigned long parent, unsigned long child_after,
                           const char *class_name, const char *title)
{
    Window root, up, *children = NULL, own;
    unsigned int count = 0, i;
    unsigned long found = 0;
    int after = !child_after;
    (void)class_name;
    (void)title;
    if (!display && !(display = XOpenDisplay(NULL))) return 0;
    if (!parent) parent = DefaultRootWindow(display);
    XSync(display, False);
    if (!XQueryTree(display, parent, &root, &up, &children, &count)) return 0;
    for (i = count; i-- > 0;) {                   /* XQueryTree lists bottom first */
        own = own_window(children[i]);
        if (after) { found = own; break; }
        if (children[i] == child_after || own == child_after) after = 1;
    }
    if (children) XFree(children);
    return found;
}
