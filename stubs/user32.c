/* Stand-in for Windows' user32.dll, for running WindowChanger under Mono on Linux.
 * It does the work of the five functions that Form1 calls on the windows of the X display
 * (DISPLAY) that the program runs on: a window handle is an X window ID.
 * Build: gcc -shared -fPIC -o stubs/libuser32.so stubs/user32.c -lX11 -lXRes */
#include <X11/Xlib.h>
#include <X11/Xatom.h>
#include <X11/extensions/XRes.h>
#include <string.h>

#define WM_SETTEXT 0x000C

typedef int (*EnumWindowsProc)(Window hWnd, int lParam);
typedef int (*EnumChildProc)(Window hWnd, void *lParam);

static Display *display;

static Display *get_display(void)
{
    if (!display)
        display = XOpenDisplay(NULL);
    return display;
}

/* Calls proc for each child of parent, top of the stacking order first, and, where descend is
 * set, for each child's descendants after the child. Returns 0 once proc has returned 0. */
static int enum_children(Window parent, int descend, EnumChildProc proc, void *lParam)
{
    Window root, parent_of, *children = NULL;
    unsigned int count, i;
    int go_on = 1;

    if (!get_display() || !XQueryTree(display, parent, &root, &parent_of, &children, &count))
        return 1;
    for (i = count; go_on && i > 0; i--) {
        go_on = proc(children[i - 1], lParam);
        if (go_on && descend)
            go_on = enum_children(children[i - 1], 1, proc, lParam);
    }
    if (children)
        XFree(children);
    return go_on;
}

int EnumWindows(EnumWindowsProc proc, int lParam)
{
    if (!get_display())
        return 0;
    return enum_children(DefaultRootWindow(display), 0, (EnumChildProc)proc, (void *)(long)lParam);
}

int EnumChildWindows(Window hWnd, EnumChildProc proc, void *lParam)
{
    return enum_children(hWnd, 1, proc, lParam);
}

int GetWindowThreadProcessId(Window hWnd, int *processId)
{
    XResClientIdSpec spec = { hWnd, XRES_CLIENT_ID_PID_MASK };
    XResClientIdValue *values = NULL;
    long count = 0, i;
    pid_t pid;

    *processId = 0;
    if (!get_display() || XResQueryClientIds(display, 1, &spec, &count, &values) != Success)
        return 0;
    for (i = 0; i < count; i++)
        if ((pid = XResGetClientPid(&values[i])) > 0)
            *processId = pid;
    XResClientIdsDestroy(count, values);
    return 0;
}

int SetWindowText(Window hWnd, const char *text)
{
    Atom utf8;
    int length = strlen(text);

    if (!get_display())
        return 0;
    utf8 = XInternAtom(display, "UTF8_STRING", False);
    XChangeProperty(display, hWnd, XA_WM_NAME, utf8, 8, PropModeReplace,
                    (const unsigned char *)text, length);
    XChangeProperty(display, hWnd, XInternAtom(display, "_NET_WM_NAME", False), utf8, 8,
                    PropModeReplace, (const unsigned char *)text, length);
    XFlush(display);
    return 1;
}

long SendMessage(Window hWnd, unsigned int msg, void *wParam, const char *lParam)
{
    if (msg == WM_SETTEXT)
        return SetWindowText(hWnd, lParam);
    return 0;
}
