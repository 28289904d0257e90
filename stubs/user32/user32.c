/*
 * Stand-in for Windows' user32.dll under Mono on X11 (user32.dll can't be had here): only
 * GetForegroundWindow, which QuickLatin's frmMain calls. It returns the handle that Mono's X11
 * driver gives the active top-level form, read from the window manager's _NET_ACTIVE_WINDOW,
 * or 0 when no window is active. Mapped for Mono by a dllmap in QuickLatin.exe.config.
 * Xlib is opened at run time, so building needs only a C compiler.
 */
#include <dlfcn.h>
#include <stddef.h>

typedef unsigned long XID;
typedef void *(*open_display_t)(const char *);
typedef int (*close_display_t)(void *);
typedef XID (*intern_atom_t)(void *, const char *, int);
typedef XID (*default_root_t)(void *);
typedef int (*get_property_t)(void *, XID, XID, long, long, int, XID, XID *, int *,
                              unsigned long *, unsigned long *, unsigned char **);
typedef int (*query_tree_t)(void *, XID, XID *, XID *, XID **, unsigned int *);
typedef int (*xfree_t)(void *);

void *GetForegroundWindow(void)
{
    static void *lib;
    if (!lib) lib = dlopen("libX11.so.6", RTLD_NOW);
    if (!lib) return NULL;
    open_display_t open_display = (open_display_t)dlsym(lib, "XOpenDisplay");
    close_display_t close_display = (close_display_t)dlsym(lib, "XCloseDisplay");
    intern_atom_t intern_atom = (intern_atom_t)dlsym(lib, "XInternAtom");
    default_root_t default_root = (default_root_t)dlsym(lib, "XDefaultRootWindow");
    get_property_t get_property = (get_property_t)dlsym(lib, "XGetWindowProperty");
    query_tree_t query_tree = (query_tree_t)dlsym(lib, "XQueryTree");
    xfree_t xfree = (xfree_t)dlsym(lib, "XFree");

    void *display = open_display(NULL);
    if (!display) return NULL;
    XID active = 0, type = 0, root = 0, parent = 0, *children = NULL;
    int format = 0;
    unsigned long count = 0, after = 0;
    unsigned char *data = NULL;
    unsigned int nchildren = 0;
    /* XA_WINDOW is 33 */
    if (get_property(display, default_root(display), intern_atom(display, "_NET_ACTIVE_WINDOW", 1),
                     0, 1, 0, 33, &type, &format, &count, &after, &data) == 0 && data) {
        if (count == 1) active = *(XID *)data;
        xfree(data);
    }
    /* Mono's form handle is the client window, the only child of the top-level window. */
    if (active && query_tree(display, active, &root, &parent, &children, &nchildren) && children) {
        if (nchildren == 1) active = children[0];
        xfree(children);
    }
    close_display(display);
    return (void *)active;
}
