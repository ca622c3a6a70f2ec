/* Stand-in for Windows CE's coredll.dll, holding only the three calls EasyLoan makes.
   gcc builds it into libcoredll.so, which Mono loads for "coredll.dll". Windows are X11
   windows found by title; there is no sound device, so nothing is played. */
#include <X11/Xlib.h>
#include <stdint.h>
#include <string.h>

/* A window may close while it is looked at; that is not a reason to end the program. */
static int ignore_error(Display *display, XErrorEvent *error)
{
    (void)display;
    (void)error;
    return 0;
}

static Window find_titled(Display *display, Window window, const char *title)
{
    char *name = NULL;
    Window found = 0, root, parent, *children = NULL;
    unsigned int count = 0, i;

    if (XFetchName(display, window, &name) && name != NULL) {
        if (strcmp(name, title) == 0)
            found = window;
        XFree(name);
    }
    if (found == 0 && XQueryTree(display, window, &root, &parent, &children, &count)) {
        for (i = 0; i < count && found == 0; i++)
            found = find_titled(display, children[i], title);
        if (children != NULL)
            XFree(children);
    }
    return found;
}

/* The handle of the window under the root whose title is windowName (UTF-16, as on
   Windows CE), else 0. X11 windows carry no Windows class name, so className is not used. */
int FindWindow(const uint16_t *className, const uint16_t *windowName)
{
    char title[256];
    size_t i;
    Display *display;
    Window found;

    (void)className;
    if (windowName == NULL)
        return 0;
    for (i = 0; windowName[i] != 0 && i < sizeof title - 1; i++)
        title[i] = (char)windowName[i];
    title[i] = 0;

    display = XOpenDisplay(NULL);
    if (display == NULL)
        return 0;
    XSetErrorHandler(ignore_error);
    found = find_titled(display, DefaultRootWindow(display), title);
    XCloseDisplay(display);
    return (int)found;
}

int SetForegroundWindow(int hwnd)
{
    Display *display = XOpenDisplay(NULL);

    if (display == NULL)
        return 0;
    XRaiseWindow(display, (Window)hwnd);
    XCloseDisplay(display);
    return 1;
}

int PlaySoundW(const uint8_t *sound, void *module, int flags)
{
    (void)sound;
    (void)module;
    (void)flags;
    return 1;
}
