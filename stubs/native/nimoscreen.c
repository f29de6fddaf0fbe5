/* Stand-in for NimoScreen.exe, the screen recorder 007_LormeDor's Record button starts from the
   program folder and later closes by process name (NimoScreen): a small window that records
   nothing, says on stderr when it starts and stops, and ends when asked to close (window closed,
   SIGTERM as Mono's CloseMainWindow sends, or SIGINT). A native program, so that other processes
   see it under its own name. */
#include <X11/Xlib.h>
#include <signal.h>
#include <stdio.h>
#include <unistd.h>

static volatile sig_atomic_t stop;
static void on_signal(int sig) { (void)sig; stop = 1; }

int main(void)
{
    Display *d = XOpenDisplay(NULL);
    if (!d) { fprintf(stderr, "NimoScreen: no display\n"); return 1; }
    signal(SIGTERM, on_signal);
    signal(SIGINT, on_signal);
    int s = DefaultScreen(d);
    Window w = XCreateSimpleWindow(d, RootWindow(d, s), 0, 0, 200, 40, 1, BlackPixel(d, s), WhitePixel(d, s));
    Atom del = XInternAtom(d, "WM_DELETE_WINDOW", False);
    XStoreName(d, w, "NimoScreen");
    XSetWMProtocols(d, w, &del, 1);
    XSelectInput(d, w, ExposureMask);
    XMapWindow(d, w);
    fprintf(stderr, "NimoScreen: recording\n");
    while (!stop) {
        while (XPending(d)) {
            XEvent e;
            XNextEvent(d, &e);
            if (e.type == Expose) XDrawString(d, w, DefaultGC(d, s), 70, 25, "Recording", 9);
            if (e.type == ClientMessage && (Atom)e.xclient.data.l[0] == del) stop = 1;
        }
        usleep(50000);
    }
    fprintf(stderr, "NimoScreen: stopped\n");
    XCloseDisplay(d);
    return 0;
}
