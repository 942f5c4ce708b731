/* Stand-in for the Windows user32.dll clipboard viewer chain, built as libuser32.so beside
 * ClipBoardTranslator.exe. The registered window gets WM_DRAWCLIPBOARD when it registers and
 * on every change of the X CLIPBOARD owner (seen through XFixes on a watcher thread). A message
 * is posted the way Mono's Windows Forms posts its own: an X ClientMessage of the atom
 * "_SWF_PostMessageAtom" holding {hwnd, message, wParam, lParam}. */
#include <X11/Xlib.h>
#include <X11/extensions/Xfixes.h>
#include <pthread.h>
#include <stdint.h>

#define WM_DRAWCLIPBOARD 0x308

static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static Display *post_display;
static Window viewer;
static int watching;

static void post_draw(void)
{
    XEvent ev = {0};
    pthread_mutex_lock(&lock);
    if (viewer && post_display) {
        ev.xclient.type = ClientMessage;
        ev.xclient.window = viewer;
        ev.xclient.message_type = XInternAtom(post_display, "_SWF_PostMessageAtom", False);
        ev.xclient.format = 32;
        ev.xclient.data.l[0] = (long)viewer;
        ev.xclient.data.l[1] = WM_DRAWCLIPBOARD;
        XSendEvent(post_display, viewer, False, NoEventMask, &ev);
        XFlush(post_display);
    }
    pthread_mutex_unlock(&lock);
}

static void *watch(void *arg)
{
    Display *d = XOpenDisplay(NULL);
    int event_base, error_base;
    XEvent ev;
    (void)arg;
    if (!d || !XFixesQueryExtension(d, &event_base, &error_base))
        return NULL;
    XFixesSelectSelectionInput(d, DefaultRootWindow(d), XInternAtom(d, "CLIPBOARD", False),
                               XFixesSetSelectionOwnerNotifyMask);
    for (;;) {
        XNextEvent(d, &ev);
        if (ev.type == event_base + XFixesSelectionNotify)
            post_draw();
    }
    return NULL;
}

/* Returns the next viewer in the chain: none here. */
intptr_t SetClipboardViewer(intptr_t hwnd)
{
    pthread_t thread;
    pthread_mutex_lock(&lock);
    if (!post_display)
        post_display = XOpenDisplay(NULL);
    viewer = (Window)hwnd;
    if (!watching && pthread_create(&thread, NULL, watch, NULL) == 0)
        watching = 1;
    pthread_mutex_unlock(&lock);
    post_draw();
    return 0;
}

int ChangeClipboardChain(intptr_t remove, intptr_t next)
{
    (void)next;
    pthread_mutex_lock(&lock);
    if (viewer == (Window)remove)
        viewer = 0;
    pthread_mutex_unlock(&lock);
    return 1;
}

intptr_t SendMessage(intptr_t hwnd, int msg, intptr_t wparam, intptr_t lparam)
{
    (void)hwnd; (void)msg; (void)wparam; (void)lparam;
    return 0;
}
