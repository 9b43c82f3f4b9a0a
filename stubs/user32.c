/* Stand-in for Windows' user32.dll, built as libuser32.dll.so for Mono under X11.
   Only GetWindowLongA and SetWindowLongA, which frmPet calls. Each window's values are kept
   here; WS_EX_TRANSPARENT in GWL_EXSTYLE lets clicks through, as an empty X input shape. */
#include <stdlib.h>
#include <X11/Xlib.h>
#include <X11/extensions/shape.h>

#define GWL_EXSTYLE (-20)
#define WS_EX_TRANSPARENT 0x20

struct slot { Window window; int index, value; struct slot *next; };
static struct slot *slots;
static Display *display;

static struct slot *find(Window window, int index)
{
    for (struct slot *s = slots; s; s = s->next)
        if (s->window == window && s->index == index) return s;
    return NULL;
}

int GetWindowLongA(Window window, int index)
{
    struct slot *s = find(window, index);
    return s ? s->value : 0;
}

static void set_input(Window window, int through)
{
    if (through) XShapeCombineRectangles(display, window, ShapeInput, 0, 0, NULL, 0, ShapeSet, Unsorted);
    else XShapeCombineMask(display, window, ShapeInput, 0, 0, None, ShapeSet);
}

int SetWindowLongA(Window window, int index, int value)
{
    struct slot *s = find(window, index);
    if (!s) {
        s = calloc(1, sizeof *s);
        *s = (struct slot){ window, index, 0, slots };
        slots = s;
    }
    int old = s->value;
    s->value = value;
    if (index == GWL_EXSTYLE && (display || (display = XOpenDisplay(NULL)))) {
        /* Mono's handle is the client window; its parent is the form's whole window. */
        Window root, parent, *children = NULL;
        unsigned count;
        int through = (value & WS_EX_TRANSPARENT) != 0;
        set_input(window, through);
        if (XQueryTree(display, window, &root, &parent, &children, &count) && parent != root)
            set_input(parent, through);
        if (children) XFree(children);
        XFlush(display);
    }
    return old;
}
