/* Stand-in for the Windows user32 function FindWindow that modDebug declares, built as
 * libuser32.so, which Mono loads for Lib "user32". It searches the X11 windows on $DISPLAY for one
 * whose title equals the one asked for. */
#include <string.h>
#include <X11/Xlib.h>
#include <X11/Xutil.h>

static Window find(Display *d, Window w, const char *title)
{
    Window root, parent, *children = NULL, hit = 0;
    unsigned int n, i;
    XTextProperty prop;
    if (XGetWMName(d, w, &prop) && prop.value) {
        int same = prop.nitems == strlen(title) && !memcmp(prop.value, title, prop.nitems);
        XFree(prop.value);
        if (same) return w;
    }
    if (!XQueryTree(d, w, &root, &parent, &children, &n)) return 0;
    for (i = 0; i < n && !hit; i++) hit = find(d, children[i], title);
    if (children) XFree(children);
    return hit;
}

/* The class name is not looked at; the Windows caller passes 0 for it. */
int FindWindow(int class_name, const char *title)
{
    Display *d = title ? XOpenDisplay(NULL) : NULL;
    Window w;
    (void)class_name;
    if (!d) return 0;
    w = find(d, DefaultRootWindow(d), title);
    XCloseDisplay(d);
    return (int)w;
}
