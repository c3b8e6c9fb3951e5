/* Stand-in for coredll.dll, the Windows CE system library: the window lookup, sound and input
 * panel calls the program makes. Mono loads it as libcoredll.so from beside the program. Windows
 * are looked up on the current X display; there is no sound device and no soft input panel. */
#include <stdio.h>
#include <string.h>
#include <X11/Xlib.h>
#include <X11/Xutil.h>

static Window find_named(Display *display, Window window, const char *name)
{
    Window root, parent, *children = NULL, found = 0;
    unsigned int count, i;
    char *window_name = NULL;

    if (XFetchName(display, window, &window_name) && window_name) {
        if (strcmp(window_name, name) == 0)
            found = window;
        XFree(window_name);
    }
    if (!found && XQueryTree(display, window, &root, &parent, &children, &count)) {
        for (i = 0; i < count && !found; i++)
            found = find_named(display, children[i], name);
        if (children)
            XFree(children);
    }
    return found;
}

/* The names arrive as 8-bit character strings; className is not used. */
int FindWindow(const char *className, const char *windowName)
{
    Display *display;
    Window found;

    (void)className;
    if (!windowName || !(display = XOpenDisplay(NULL)))
        return 0;
    found = find_named(display, DefaultRootWindow(display), windowName);
    XCloseDisplay(display);
    return (int)found;
}

int SetForegroundWindow(int hwnd)
{
    Display *display = XOpenDisplay(NULL);

    if (!display || !hwnd)
        return 0;
    XRaiseWindow(display, (Window)hwnd);
    XSetInputFocus(display, (Window)hwnd, RevertToParent, CurrentTime);
    XCloseDisplay(display);
    return 1;
}

/* szSound holds a whole WAV file in memory (SND_MEMORY); its RIFF header gives its length. */
int PlaySoundW(const unsigned char *szSound, void *hMod, int flags)
{
    unsigned long length;

    (void)hMod;
    (void)flags;
    if (!szSound || memcmp(szSound, "RIFF", 4) != 0 || memcmp(szSound + 8, "WAVE", 4) != 0)
        return 0;
    length = 8 + (szSound[4] | szSound[5] << 8 | szSound[6] << 16 | (unsigned long)szSound[7] << 24);
    fprintf(stderr, "coredll: played a sound of %lu bytes\n", length);
    return 1;
}

int SipShowIM(int state)
{
    fprintf(stderr, "coredll: input panel %s\n", state ? "shown" : "hidden");
    return 1;
}
