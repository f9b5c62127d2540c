/* Stand-in for the Windows DLLs kernel32, user32 and gdi32, for mydata under Mono on Linux.
 * Only the members the program calls. kernel32's INI functions work on real files; user32's
 * window DCs are libgdiplus graphics on the window's X drawable; WM_CLOSE becomes the X
 * WM_DELETE_WINDOW message; ReleaseCapture ungrabs the pointer and WM_SYSCOMMAND SC_MOVE asks the
 * window manager to move the window (EWMH _NET_WM_MOVERESIZE); SetWindowRgn shapes the window
 * by a round-rect region (X Shape extension). Layered windows only report success, and gdi32's
 * memory DCs are plain handles. Built and registered by build.sh. */
#include <X11/Xlib.h>
#include <X11/extensions/shape.h>
#include <dlfcn.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

/* ---------------- kernel32: INI files ---------------- */

static int last_error;

int GetLastError(void) { return last_error; }

typedef struct { char **line; int n; } ini_t;

static char *unix_path(const char *file) {
    char *p = strdup(file), *c;
    for (c = p; *c; c++) if (*c == '\\') *c = '/';
    return p;
}

static char *trim(char *s) {
    char *e;
    while (*s == ' ' || *s == '\t') s++;
    e = s + strlen(s);
    while (e > s && (e[-1] == ' ' || e[-1] == '\t' || e[-1] == '\r')) *--e = 0;
    return s;
}

static void ini_add(ini_t *ini, int at, const char *text) {
    ini->line = realloc(ini->line, sizeof(char *) * (ini->n + 1));
    memmove(ini->line + at + 1, ini->line + at, sizeof(char *) * (ini->n - at));
    ini->line[at] = strdup(text);
    ini->n++;
}

static void ini_remove(ini_t *ini, int from, int to) {
    int i;
    for (i = from; i < to; i++) free(ini->line[i]);
    memmove(ini->line + from, ini->line + to, sizeof(char *) * (ini->n - to));
    ini->n -= to - from;
}

static int ini_load(const char *file, ini_t *ini) {
    char *path = unix_path(file), *data, *s, *nl;
    FILE *f = fopen(path, "rb");
    long size;
    free(path);
    ini->line = NULL;
    ini->n = 0;
    if (!f) { last_error = 2; return 0; }
    fseek(f, 0, SEEK_END);
    size = ftell(f);
    fseek(f, 0, SEEK_SET);
    data = malloc(size + 1);
    size = (long)fread(data, 1, size, f);
    data[size] = 0;
    fclose(f);
    for (s = data; *s; s = nl + 1) {
        nl = strchr(s, '\n');
        if (nl) *nl = 0;
        if (nl && nl > s && nl[-1] == '\r') nl[-1] = 0;
        ini_add(ini, ini->n, s);
        if (!nl) break;
    }
    free(data);
    return 1;
}

static int ini_save(const char *file, ini_t *ini) {
    char *path = unix_path(file);
    FILE *f = fopen(path, "wb");
    int i;
    free(path);
    if (!f) { last_error = 5; return 0; }
    for (i = 0; i < ini->n; i++) fprintf(f, "%s\r\n", ini->line[i]);
    fclose(f);
    return 1;
}

static void ini_free(ini_t *ini) {
    ini_remove(ini, 0, ini->n);
    free(ini->line);
}

/* The section's name when the line is a header, else NULL; buf receives it. */
static char *header(const char *line, char *buf, size_t size) {
    char *s, *e;
    snprintf(buf, size, "%s", line);
    s = trim(buf);
    if (*s != '[' || !(e = strchr(s, ']'))) return NULL;
    *e = 0;
    return trim(s + 1);
}

/* Index of the section's header, or -1; *end is the index of the next header. */
static int find_section(ini_t *ini, const char *section, int *end) {
    char buf[1024], *name;
    int i, start = -1;
    for (i = 0; i < ini->n; i++) {
        name = header(ini->line[i], buf, sizeof buf);
        if (!name) continue;
        if (start >= 0) break;
        if (strcasecmp(name, section) == 0) start = i;
    }
    *end = i;
    return start;
}

/* Index of the key's line in the section, or -1; value receives the trimmed value. */
static int find_key(ini_t *ini, int start, int end, const char *key, char *value, size_t size) {
    char buf[4096], *eq;
    int i;
    for (i = start + 1; i < end; i++) {
        snprintf(buf, sizeof buf, "%s", ini->line[i]);
        eq = strchr(buf, '=');
        if (!eq) continue;
        *eq = 0;
        if (strcasecmp(trim(buf), key) == 0) {
            if (value) snprintf(value, size, "%s", trim(eq + 1));
            return i;
        }
    }
    return -1;
}

static int lookup(const char *section, const char *key, const char *file, char *value, size_t size) {
    ini_t ini;
    int start, end, found = 0;
    if (!section || !key || !file) return 0;
    ini_load(file, &ini);
    start = find_section(&ini, section, &end);
    if (start >= 0) found = find_key(&ini, start, end, key, value, size) >= 0;
    ini_free(&ini);
    return found;
}

int GetPrivateProfileStringA(const char *section, const char *key, const char *def,
                             char *buf, int size, const char *file) {
    char value[4096];
    int len;
    if (!buf || size <= 0) return 0;
    if (!lookup(section, key, file, value, sizeof value)) {
        snprintf(value, sizeof value, "%s", def ? def : "");
        trim(value);
    }
    len = (int)strlen(value);
    if (len > size - 1) len = size - 1;
    memcpy(buf, value, len);
    buf[len] = 0;
    return len;
}

int GetPrivateProfileIntA(const char *section, const char *key, int def, const char *file) {
    char value[4096];
    if (!lookup(section, key, file, value, sizeof value)) return def;
    return (int)strtol(value, NULL, 10);
}

int WritePrivateProfileStringA(const char *section, const char *key, const char *str, const char *file) {
    ini_t ini;
    char *text, *head;
    int start, end, at, ok;
    if (!section || !file) return 0;
    ini_load(file, &ini);
    start = find_section(&ini, section, &end);
    if (!key) {
        if (start >= 0) ini_remove(&ini, start, end);
    } else if (!str) {
        if (start >= 0 && (at = find_key(&ini, start, end, key, NULL, 0)) >= 0) ini_remove(&ini, at, at + 1);
    } else {
        text = malloc(strlen(key) + strlen(str) + 2);
        sprintf(text, "%s=%s", key, str);
        if (start < 0) {
            head = malloc(strlen(section) + 3);
            sprintf(head, "[%s]", section);
            ini_add(&ini, ini.n, head);
            ini_add(&ini, ini.n, text);
            free(head);
        } else if ((at = find_key(&ini, start, end, key, NULL, 0)) >= 0) {
            free(ini.line[at]);
            ini.line[at] = strdup(text);
        } else {
            for (at = end; at > start + 1 && *trim(ini.line[at - 1]) == 0; at--) ;
            ini_add(&ini, at, text);
        }
        free(text);
    }
    ok = ini_save(file, &ini);
    ini_free(&ini);
    return ok;
}

/* ---------------- user32 ---------------- */

extern int GdipCreateFromXDrawable_linux(Drawable drawable, Display *display, void **graphics);
extern int GdipDeleteGraphics(void *graphics);
extern int GdipDisposeImage(void *image);

static Display *dpy;

/* The program's own X connection, which Mono keeps in System.Drawing.GDIPlus.Display: drawing
 * through it comes after Mono's own painting of the window, as on Windows. */
static Display *display(void) {
    void *(*image_loaded)(const char *), *(*class_from_name)(void *, const char *, const char *);
    void *(*field_from_name)(void *, const char *), *(*class_vtable)(void *, void *), *(*domain_get)(void);
    void (*static_get)(void *, void *, void *);
    void *image, *klass, *field;
    if (dpy) return dpy;
    image_loaded = dlsym(RTLD_DEFAULT, "mono_image_loaded");
    class_from_name = dlsym(RTLD_DEFAULT, "mono_class_from_name");
    field_from_name = dlsym(RTLD_DEFAULT, "mono_class_get_field_from_name");
    class_vtable = dlsym(RTLD_DEFAULT, "mono_class_vtable");
    domain_get = dlsym(RTLD_DEFAULT, "mono_domain_get");
    static_get = dlsym(RTLD_DEFAULT, "mono_field_static_get_value");
    image = image_loaded ? image_loaded("System.Drawing") : NULL;
    klass = image ? class_from_name(image, "System.Drawing", "GDIPlus") : NULL;
    field = klass ? field_from_name(klass, "Display") : NULL;
    if (field) static_get(class_vtable(domain_get(), klass), field, &dpy);
    if (!dpy) dpy = XOpenDisplay(NULL);
    return dpy;
}

static void *window_graphics(Window window) {
    void *graphics = NULL;
    Display *d = display();
    if (!d) return NULL;
    if (GdipCreateFromXDrawable_linux(window ? window : DefaultRootWindow(d), d, &graphics) != 0) return NULL;
    return graphics;
}

void *GetWindowDC(unsigned int hwnd) { return window_graphics(hwnd); }

void *GetDC(void *hwnd) { return window_graphics((Window)(uintptr_t)hwnd); }

int ReleaseDC(void *hwnd, void *hdc) {
    if (!hdc) return 0;
    GdipDeleteGraphics(hdc);
    XFlush(dpy);
    return 1;
}

/* The window the window manager manages: a form's handle is Mono's inner window, its parent. */
static Window frame(Display *d, Window w) {
    Window root, parent = 0, *kids = NULL;
    unsigned int n;
    if (!XQueryTree(d, w, &root, &parent, &kids, &n)) return w;
    if (kids) XFree(kids);
    return parent && parent != root ? parent : w;
}

int SendMessageA(unsigned int hwnd, unsigned int msg, int wparam, void *lparam) {
    Display *d = display();
    XEvent ev;
    Window root, child;
    int x, y, wx, wy;
    unsigned int mask;
    if (!d) return 0;
    if (msg == 0x10) {           /* WM_CLOSE: ask the window to close, as the window manager does */
        memset(&ev, 0, sizeof ev);
        ev.xclient.type = ClientMessage;
        ev.xclient.window = hwnd;
        ev.xclient.message_type = XInternAtom(d, "WM_PROTOCOLS", False);
        ev.xclient.format = 32;
        ev.xclient.data.l[0] = XInternAtom(d, "WM_DELETE_WINDOW", False);
        ev.xclient.data.l[1] = CurrentTime;
        XSendEvent(d, hwnd, False, NoEventMask, &ev);
        XFlush(d);
    } else if (msg == 307) {     /* WM_CTLCOLOREDIT: expose the window so it paints again */
        XClearArea(d, hwnd, 0, 0, 0, 0, True);
        XFlush(d);
    } else if (msg == 0x112 && (wparam & 0xFFF0) == 0xF010) {  /* WM_SYSCOMMAND SC_MOVE */
        /* The window manager's move from the pointer, as EWMH _NET_WM_MOVERESIZE asks it, only
         * while the button is down: as on Windows, a press already released moves nothing. */
        XQueryPointer(d, DefaultRootWindow(d), &root, &child, &x, &y, &wx, &wy, &mask);
        if (!(mask & Button1Mask)) return 0;
        memset(&ev, 0, sizeof ev);
        ev.xclient.type = ClientMessage;
        ev.xclient.window = frame(d, hwnd);
        ev.xclient.message_type = XInternAtom(d, "_NET_WM_MOVERESIZE", False);
        ev.xclient.format = 32;
        ev.xclient.data.l[0] = x;
        ev.xclient.data.l[1] = y;
        ev.xclient.data.l[2] = 8;  /* move */
        ev.xclient.data.l[3] = 1;  /* button 1 */
        ev.xclient.data.l[4] = 1;  /* from an application */
        XSendEvent(d, DefaultRootWindow(d), False, SubstructureRedirectMask | SubstructureNotifyMask, &ev);
        XFlush(d);
    }
    return 0;
}

/* Releases Mono's pointer grab, so that the window manager can take the pointer. */
int ReleaseCapture(void) {
    Display *d = display();
    if (!d) return 0;
    XUngrabPointer(d, CurrentTime);
    XFlush(d);
    return 1;
}

int SetCursorPos(int x, int y) {
    Display *d = display();
    if (!d) return 0;
    XWarpPointer(d, None, DefaultRootWindow(d), 0, 0, 0, 0, x, y);
    XFlush(d);
    return 1;
}

int UpdateLayeredWindow(void *hwnd, void *sdc, void *loc, void *size, void *srcdc, void *sloc,
                        int key, void *blend, int flags) { return 1; }

/* ---------------- gdi32: plain handles ---------------- */

#define HANDLES 1024
#define FIRST_HANDLE 0x1000
enum { FREE, REGION, MEMORY_DC };
static int kind[HANDLES];
static uintptr_t selected[HANDLES];
static int round_rect[HANDLES][6];  /* a region's x1, y1, x2, y2 and corner ellipse */

static unsigned int new_handle(int k) {
    int i;
    for (i = 0; i < HANDLES; i++)
        if (kind[i] == FREE) { kind[i] = k; selected[i] = 0; return FIRST_HANDLE + i; }
    return 0;
}

static int slot(uintptr_t h, int k) {
    unsigned int i = (unsigned int)h - FIRST_HANDLE;
    return i < HANDLES && kind[i] == k ? (int)i : -1;
}

unsigned int CreateRoundRectRgn(int x1, int y1, int x2, int y2, int w, int h) {
    unsigned int rgn = new_handle(REGION);
    int *r;
    if (!rgn) return 0;
    r = round_rect[rgn - FIRST_HANDLE];
    r[0] = x1; r[1] = y1; r[2] = x2; r[3] = y2;
    r[4] = w < x2 - x1 ? w : x2 - x1;
    r[5] = h < y2 - y1 ? h : y2 - y1;
    return rgn;
}

/* user32's SetWindowRgn: the window takes the round rectangle's shape through the X Shape
 * extension, on Mono's top-level window around the form's own. */
int SetWindowRgn(unsigned int hwnd, unsigned int rgn, int redraw) {
    Display *d = display();
    int i = slot(rgn, REGION), *r, x, y;
    unsigned int width, height, border, depth;
    Window top, root;
    Pixmap mask;
    GC gc;
    if (!d || i < 0) return 0;
    r = round_rect[i];
    top = frame(d, hwnd);
    XGetGeometry(d, top, &root, &x, &y, &width, &height, &border, &depth);
    mask = XCreatePixmap(d, top, width, height, 1);
    gc = XCreateGC(d, mask, 0, NULL);
    XSetForeground(d, gc, 0);
    XFillRectangle(d, mask, gc, 0, 0, width, height);
    XSetForeground(d, gc, 1);
    XFillRectangle(d, mask, gc, r[0] + r[4] / 2, r[1], r[2] - r[0] - r[4], r[3] - r[1]);
    XFillRectangle(d, mask, gc, r[0], r[1] + r[5] / 2, r[2] - r[0], r[3] - r[1] - r[5]);
    XFillArc(d, mask, gc, r[0], r[1], r[4], r[5], 0, 360 * 64);
    XFillArc(d, mask, gc, r[2] - r[4], r[1], r[4], r[5], 0, 360 * 64);
    XFillArc(d, mask, gc, r[0], r[3] - r[5], r[4], r[5], 0, 360 * 64);
    XFillArc(d, mask, gc, r[2] - r[4], r[3] - r[5], r[4], r[5], 0, 360 * 64);
    XShapeCombineMask(d, top, ShapeBounding, 0, 0, mask, ShapeSet);
    XFreeGC(d, gc);
    XFreePixmap(d, mask);
    XFlush(d);
    return 1;
}

void *CreateCompatibleDC(void *hdc) { return (void *)(uintptr_t)new_handle(MEMORY_DC); }

int SelectObject(void *hdc, void *obj) {
    int i = slot((uintptr_t)hdc, MEMORY_DC);
    uintptr_t old;
    if (i < 0) return 0;
    old = selected[i];
    selected[i] = (uintptr_t)obj;
    return (int)old;
}

/* A region of ours is freed; any other handle is a bitmap made by GetHbitmap, a libgdiplus image. */
int DeleteObject(void *obj) {
    int i = slot((uintptr_t)obj, REGION);
    if (i >= 0) { kind[i] = FREE; return 1; }
    if (!obj) return 0;
    return GdipDisposeImage(obj) == 0;
}

int DeleteDC(void *hdc) {
    int i = slot((uintptr_t)hdc, MEMORY_DC);
    if (i < 0) return 0;
    kind[i] = FREE;
    return 1;
}
