/* Stand-in for user32.dll's mouse_event, which this machine does not have. Mono loads it as
 * libuser32.so in the DLL's place. It presses and releases the left mouse button on the X
 * display through the XTest extension; the press is delayed about 100 ms, so that it reaches
 * the control under the pointer rather than the one that still holds the mouse capture. */
#include <X11/Xlib.h>
#include <X11/extensions/XTest.h>

#define MOUSEEVENTF_LEFTDOWN 0x0002
#define MOUSEEVENTF_LEFTUP 0x0004

void mouse_event(unsigned int flags, unsigned int dx, unsigned int dy, unsigned int data, void *extra)
{
    static Display *display;
    if (display == NULL && (display = XOpenDisplay(NULL)) == NULL)
        return;
    if (flags & MOUSEEVENTF_LEFTDOWN)
        XTestFakeButtonEvent(display, 1, True, 100);
    if (flags & MOUSEEVENTF_LEFTUP)
        XTestFakeButtonEvent(display, 1, False, CurrentTime);
    XFlush(display);
}
