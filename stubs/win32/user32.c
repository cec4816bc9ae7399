/* Stand-in for user32.dll: the functions the demos call. IsClipboardFormatAvailable answers from
 * the targets that the owner of the X11 CLIPBOARD selection offers (xclip, for a page the AxImages
 * stand-in copied, or any other program); DrawText draws into a page DC of the gdi32 stand-in
 * through cairo. */
#include <math.h>
#include <poll.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>
#include <X11/Xatom.h>
#include <X11/Xlib.h>
#include "gdi_objects.h"

#define DT_CENTER 0x1
#define DT_RIGHT 0x2
#define DT_VCENTER 0x4
#define DT_BOTTOM 0x8
#define DT_SINGLELINE 0x20
#define DT_NOCLIP 0x100

#define CF_TEXT 1
#define CF_BITMAP 2
#define CF_DIB 8
#define CF_UNICODETEXT 13

static Display *display;
static Window window;                    /* unmapped; receives the owner's list of targets */

/* Whether an X target carries an image that the AxImages stand-in reads from the clipboard, or text. */
static int offers(const char *target, int image)
{
    if (image)
        return !strcmp(target, "image/bmp") || !strcmp(target, "image/png");
    return !strcmp(target, "UTF8_STRING") || !strcmp(target, "STRING") || !strcmp(target, "TEXT")
        || !strncmp(target, "text/plain", 10);
}

static long milliseconds(void)
{
    struct timespec now;
    clock_gettime(CLOCK_MONOTONIC, &now);
    return now.tv_sec * 1000L + now.tv_nsec / 1000000L;
}

/* Asks the CLIPBOARD owner for its targets (200 ms at most). An owner that does not answer in time
 * (this very process, whose message loop waits for this call, holding text that Mono's WinForms
 * clipboard took) is taken to offer text but no image. */
int IsClipboardFormatAvailable(int format)
{
    Atom clipboard, property, type, *targets = NULL;
    XEvent event;
    int bits, image = format == CF_DIB || format == CF_BITMAP, found = 0;
    unsigned long count = 0, after, i;
    long deadline;
    char **names;
    struct pollfd fd;

    if (!display)
        display = XOpenDisplay(NULL);
    if (!display)
        return 0;
    clipboard = XInternAtom(display, "CLIPBOARD", False);
    if (XGetSelectionOwner(display, clipboard) == None)
        return 0;
    if (!image && format != CF_TEXT && format != CF_UNICODETEXT)
        return 1;                        /* an owner may serve any other format */
    if (!window)
        window = XCreateSimpleWindow(display, DefaultRootWindow(display), 0, 0, 1, 1, 0, 0, 0);
    while (XCheckTypedWindowEvent(display, window, SelectionNotify, &event))
        ;                                /* late answers to earlier questions */
    property = XInternAtom(display, "STUB_CLIPBOARD_TARGETS", False);
    XConvertSelection(display, clipboard, XInternAtom(display, "TARGETS", False), property, window, CurrentTime);
    XFlush(display);
    fd.fd = ConnectionNumber(display);
    fd.events = POLLIN;
    deadline = milliseconds() + 200;
    while (!XCheckTypedWindowEvent(display, window, SelectionNotify, &event)) {
        long left = deadline - milliseconds();
        if (left <= 0)
            return !image;
        poll(&fd, 1, (int)left);
    }
    if (event.xselection.property == None)
        return 0;
    if (XGetWindowProperty(display, window, property, 0, 4096, True, XA_ATOM, &type, &bits, &count, &after,
            (unsigned char **)&targets) != Success || type != XA_ATOM || bits != 32 || !count) {
        if (targets)
            XFree(targets);
        return 0;
    }
    names = calloc(count, sizeof *names);
    if (names && XGetAtomNames(display, targets, (int)count, names))
        for (i = 0; i < count; i++) {
            found |= offers(names[i], image);
            XFree(names[i]);
        }
    free(names);
    XFree(targets);
    return found;
}

int SetRect(RECT *lprc, int xLeft, int yTop, int xRight, int yBottom)
{
    if (!lprc)
        return 0;
    lprc->left = xLeft;
    lprc->top = yTop;
    lprc->right = xRight;
    lprc->bottom = yBottom;
    return 1;
}

/* Mono passes ANSI strings as UTF-8 and nCount counts characters: the bytes of the first n. */
static int utf8_bytes(const char *s, int chars)
{
    int i = 0;
    while (chars-- > 0 && s[i]) {
        i++;
        while ((s[i] & 0xC0) == 0x80)
            i++;
    }
    return i;
}

static void set_color(cairo_t *cr, COLORREF c)
{
    cairo_set_source_rgb(cr, (c & 0xFF) / 255.0, ((c >> 8) & 0xFF) / 255.0, ((c >> 16) & 0xFF) / 255.0);
}

/* Selects the DC's font into cairo: a negative lfHeight is the character (em) height, a positive
 * one the cell height (ascent + descent), 0 the default. */
static void select_font(cairo_t *cr, const LOGFONTA *lf)
{
    cairo_font_extents_t fe;
    double cell;
    cairo_select_font_face(cr, lf && lf->lfFaceName[0] ? lf->lfFaceName : "Sans",
                           lf && lf->lfItalic ? CAIRO_FONT_SLANT_ITALIC : CAIRO_FONT_SLANT_NORMAL,
                           lf && lf->lfWeight >= 600 ? CAIRO_FONT_WEIGHT_BOLD : CAIRO_FONT_WEIGHT_NORMAL);
    if (lf && lf->lfHeight < 0) {
        cairo_set_font_size(cr, -lf->lfHeight);
        return;
    }
    cell = lf && lf->lfHeight > 0 ? lf->lfHeight : 16;
    cairo_set_font_size(cr, cell);
    cairo_font_extents(cr, &fe);
    cairo_set_font_size(cr, cell * cell / (fe.ascent + fe.descent));
}

int DrawText(int hDC, const char *lpString, int nCount, RECT *lpRect, int uFormat)
{
    StubDC *dc = stub_gdi_dc(hDC);
    cairo_t *cr;
    cairo_font_extents_t fe;
    int len, pos, lines, line_height, y;
    char *text;
    if (!dc || !lpString || !lpRect)
        return 0;
    len = nCount < 0 ? (int)strlen(lpString) : utf8_bytes(lpString, nCount);
    text = malloc(len + 1);
    if (!text)
        return 0;
    memcpy(text, lpString, len);
    text[len] = 0;

    cr = dc->cr;
    cairo_save(cr);
    if (!(uFormat & DT_NOCLIP)) {
        cairo_rectangle(cr, lpRect->left, lpRect->top, lpRect->right - lpRect->left, lpRect->bottom - lpRect->top);
        cairo_clip(cr);
    }
    select_font(cr, stub_gdi_font(dc->font));
    cairo_font_extents(cr, &fe);
    line_height = (int)ceil(fe.ascent + fe.descent);

    lines = 1;
    if (!(uFormat & DT_SINGLELINE))
        for (pos = 0; pos < len; pos++)
            if (text[pos] == '\n')
                lines++;
    y = lpRect->top;
    if ((uFormat & DT_SINGLELINE) && (uFormat & DT_VCENTER))
        y = lpRect->top + (lpRect->bottom - lpRect->top - line_height) / 2;
    else if ((uFormat & DT_SINGLELINE) && (uFormat & DT_BOTTOM))
        y = lpRect->bottom - line_height;

    for (pos = 0; pos <= len; y += line_height) {
        char *line = text + pos;
        int end = pos;
        cairo_text_extents_t te;
        double x;
        if (!(uFormat & DT_SINGLELINE))
            while (end < len && text[end] != '\n')
                end++;
        else
            end = len;
        pos = end + 1;
        if (end > line - text && text[end - 1] == '\r' && !(uFormat & DT_SINGLELINE))
            end--;
        text[end] = 0;
        cairo_text_extents(cr, line, &te);
        x = lpRect->left;
        if (uFormat & DT_CENTER)
            x = lpRect->left + floor((lpRect->right - lpRect->left - te.x_advance) / 2);
        else if (uFormat & DT_RIGHT)
            x = lpRect->right - te.x_advance;
        if (dc->bk_mode == OPAQUE) {
            set_color(cr, dc->bk_color);
            cairo_rectangle(cr, x, y, te.x_advance, line_height);
            cairo_fill(cr);
        }
        set_color(cr, dc->text_color);
        cairo_move_to(cr, x, y + round(fe.ascent));
        cairo_show_text(cr, line);
    }
    cairo_restore(cr);
    free(text);
    if (uFormat & (DT_VCENTER | DT_BOTTOM))
        return y - lpRect->top;
    return lines * line_height;
}
