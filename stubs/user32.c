/* Stand-in for Windows' user32.dll under Mono: the foreground window and its title, read from X.
   Built into libuser32.so, which Mono loads for DllImport("user32.dll"). */
#include <X11/Xlib.h>
#include <X11/Xutil.h>
#include <string.h>

static Display *display;

/* The X window that has the input focus. */
void *GetForegroundWindow(void)
{
    Window focus;
    int revert;
    if (!display && !(display = XOpenDisplay(NULL)))
        return 0;
    XGetInputFocus(display, &focus, &revert);
    return (void *)focus;
}

/* The title of the window, or of its nearest ancestor that has one. */
int GetWindowText(void *handle, char *text, int count)
{
    Window window = (Window)handle, root, parent, *children;
    unsigned int n;
    char *name;
    text[0] = 0;
    while (display && window > PointerRoot) {
        if (XFetchName(display, window, &name) && name) {
            strncpy(text, name, count - 1);
            text[count - 1] = 0;
            XFree(name);
            break;
        }
        if (!XQueryTree(display, window, &root, &parent, &children, &n))
            break;
        if (children)
            XFree(children);
        window = parent == root ? None : parent;
    }
    return strlen(text);
}
