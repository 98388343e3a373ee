/* Stand-in for FindWindowEx of Windows' user32.dll, as 001_Builder's Funktionen.HWND calls it:
   the windows are X11 windows (Mono's Windows Forms windows under Xvfb or a display). Class and
   title are not compared: HWND always passes Nothing for both. Built as libuser32.dll.so, the
   name under which Mono looks for Lib "user32.dll". */
#include <X11/Xlib.h>

static Display *display;

unsigned long FindWindowEx(unsigned long parent, unsigned long child_after,
                           const char *class_name, const char *title)
{
    Window root, up, *children = NULL;
    unsigned int count = 0, i;
    unsigned long found = 0;
    (void)class_name;
    (void)title;
    if (!display && !(display = XOpenDisplay(NULL))) return 0;
    if (!parent) parent = DefaultRootWindow(display);
    XSync(display, False);
    if (!XQueryTree(display, parent, &root, &up, &children, &count)) return 0;
    for (i = 0; i < count; i++) {
        if (!child_after) { found = children[i]; break; }
        if (children[i] == child_after) { found = i + 1 < count ? children[i + 1] : 0; break; }
    }
    if (children) XFree(children);
    return found;
}
