/* Stand-in for user32's clipboard viewer chain (SetClipboardViewer, ChangeClipboardChain,
 * SendMessage), for running IPCheck under Mono on X11. Each new owner of the X CLIPBOARD
 * selection is reported to the first viewer as WM_DRAWCLIPBOARD; messages reach a control's
 * WndProc as Mono's posted-message ClientMessage. */
#include <X11/Xlib.h>
#include <X11/extensions/Xfixes.h>
#include <pthread.h>
#include <stdint.h>

#define WM_DRAWCLIPBOARD 776
#define WM_CHANGECBCHAIN 781

static Display *calls, *watch;
static volatile intptr_t first;
static XErrorHandler mono_handler;

/* A message to a window that is gone gives BadWindow on our own connections: ignore it. */
static int on_error(Display *d, XErrorEvent *e)
{
    if (d == calls || d == watch)
        return 0;
    return mono_handler ? mono_handler(d, e) : 0;
}

static void post(Display *d, intptr_t hwnd, int msg, intptr_t wparam, intptr_t lparam)
{
    XEvent ev = {0};
    ev.xclient.type = ClientMessage;
    ev.xclient.window = hwnd;
    ev.xclient.message_type = XInternAtom(d, "_SWF_PostMessageAtom", False);
    ev.xclient.format = 32;
    ev.xclient.data.l[0] = hwnd;
    ev.xclient.data.l[1] = msg;
    ev.xclient.data.l[2] = wparam;
    ev.xclient.data.l[3] = lparam;
    XSendEvent(d, hwnd, False, 0, &ev);
    XSync(d, False);
}

static void *watch_clipboard(void *unused)
{
    int event_base, error_base;
    XEvent ev;
    XFixesQueryExtension(watch, &event_base, &error_base);
    XFixesSelectSelectionInput(watch, DefaultRootWindow(watch), XInternAtom(watch, "CLIPBOARD", False),
                               XFixesSetSelectionOwnerNotifyMask);
    for (;;) {
        XNextEvent(watch, &ev);
        if (ev.type == event_base + XFixesSelectionNotify && first)
            post(watch, first, WM_DRAWCLIPBOARD, 0, 0);
    }
    return unused;
}

intptr_t SetClipboardViewer(intptr_t hwnd)
{
    pthread_t thread;
    intptr_t before;
    if (!calls) {
        calls = XOpenDisplay(NULL);
        watch = XOpenDisplay(NULL);
        mono_handler = XSetErrorHandler(on_error);
        pthread_create(&thread, NULL, watch_clipboard, NULL);
    }
    before = first;
    first = hwnd;
    return before;
}

intptr_t SendMessage(intptr_t hwnd, int msg, intptr_t wparam, intptr_t lparam)
{
    if (hwnd && calls)
        post(calls, hwnd, msg, wparam, lparam);
    return 0;
}

int ChangeClipboardChain(intptr_t remove, intptr_t next)
{
    if (remove == first)
        first = next;
    else
        SendMessage(first, WM_CHANGECBCHAIN, remove, next);
    return 1;
}
