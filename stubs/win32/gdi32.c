/* Stand-in for gdi32.dll: the GDI functions the demos call on a page DC (fonts, text colour,
 * background mode, device caps), plus StubPageDC_Create/StubPageDC_Release, through which the
 * AxImages component stand-in opens a memory DC over a page's pixels (CreatePageDC/ReleasePageDC).
 * Handles are small ints from one object table, as the callers carry them in 32-bit ints. */
#include <stdlib.h>
#include <string.h>
#include "gdi_objects.h"

#define OBJ_FONT 6
#define OBJ_MEMDC 10

#define SYSTEM_FONT 13
#define DEFAULT_GUI_FONT 17

#define HORZRES 8
#define VERTRES 10
#define BITSPIXEL 12
#define PLANES 14
#define LOGPIXELSX 88
#define LOGPIXELSY 90

#define SCREEN_DPI 96
#define HANDLE_BASE 0x100

typedef struct {
    int type;                            /* 0 = free slot */
    int stock;
    union {
        LOGFONTA font;
        StubDC dc;
    } u;
} GdiObject;

static GdiObject *objects;
static int object_count;
static int stock_handles[DEFAULT_GUI_FONT + 1];

static int new_object(int type)
{
    int i;
    for (i = 0; i < object_count; i++)
        if (objects[i].type == 0)
            break;
    if (i == object_count) {
        GdiObject *grown = realloc(objects, (object_count + 16) * sizeof(GdiObject));
        if (!grown)
            return 0;
        memset(grown + object_count, 0, 16 * sizeof(GdiObject));
        objects = grown;
        object_count += 16;
    }
    memset(&objects[i], 0, sizeof(GdiObject));
    objects[i].type = type;
    return i + HANDLE_BASE;
}

static GdiObject *lookup(int handle, int type)
{
    int i = handle - HANDLE_BASE;
    if (i < 0 || i >= object_count || objects[i].type != type)
        return NULL;
    return &objects[i];
}

StubDC *stub_gdi_dc(int hdc)
{
    GdiObject *o = lookup(hdc, OBJ_MEMDC);
    return o ? &o->u.dc : NULL;
}

const LOGFONTA *stub_gdi_font(int hfont)
{
    GdiObject *o = lookup(hfont, OBJ_FONT);
    return o ? &o->u.font : NULL;
}

int GetStockObject(int fnObject)
{
    int h;
    GdiObject *o;
    if (fnObject != SYSTEM_FONT && fnObject != DEFAULT_GUI_FONT)
        return 0;
    if (stock_handles[fnObject])
        return stock_handles[fnObject];
    h = new_object(OBJ_FONT);
    if (!h)
        return 0;
    o = lookup(h, OBJ_FONT);
    o->stock = 1;
    if (fnObject == SYSTEM_FONT) {
        o->u.font.lfHeight = 16;         /* cell height */
        o->u.font.lfWeight = 700;
    } else {
        o->u.font.lfHeight = -11;        /* 8 pt at 96 dpi */
        o->u.font.lfWeight = 400;
    }
    strcpy(o->u.font.lfFaceName, "Sans");
    stock_handles[fnObject] = h;
    return h;
}

int GetObject(int hgdiobj, int cbBuffer, void *lpvObject)
{
    GdiObject *o = lookup(hgdiobj, OBJ_FONT);
    int n;
    if (!o)
        return 0;
    if (!lpvObject)
        return sizeof(LOGFONTA);
    n = cbBuffer < (int)sizeof(LOGFONTA) ? cbBuffer : (int)sizeof(LOGFONTA);
    if (n <= 0)
        return 0;
    memcpy(lpvObject, &o->u.font, n);
    return n;
}

int CreateFontIndirect(const LOGFONTA *lplf)
{
    int h;
    if (!lplf)
        return 0;
    h = new_object(OBJ_FONT);
    if (h) {
        GdiObject *o = lookup(h, OBJ_FONT);
        o->u.font = *lplf;
        o->u.font.lfFaceName[LF_FACESIZE - 1] = 0;
    }
    return h;
}

int SelectObject(int hdc, int hgdiobj)
{
    StubDC *dc = stub_gdi_dc(hdc);
    int old;
    if (!dc || !stub_gdi_font(hgdiobj))
        return 0;
    old = dc->font;
    dc->font = hgdiobj;
    return old;
}

int DeleteObject(int hObject)
{
    GdiObject *o = lookup(hObject, OBJ_FONT);
    int i;
    if (!o)
        return 0;
    if (o->stock)
        return 1;
    for (i = 0; i < object_count; i++)  /* GDI refuses to delete a font still selected */
        if (objects[i].type == OBJ_MEMDC && objects[i].u.dc.font == hObject)
            return 0;
    o->type = 0;
    return 1;
}

int GetDeviceCaps(int hdc, int nIndex)
{
    StubDC *dc = stub_gdi_dc(hdc);
    if (!dc)
        return 0;
    switch (nIndex) {
    case HORZRES: return dc->width;
    case VERTRES: return dc->height;
    case BITSPIXEL: return 32;
    case PLANES: return 1;
    case LOGPIXELSX:
    case LOGPIXELSY: return SCREEN_DPI;
    }
    return 0;
}

int SetTextColor(int hdc, int crColor)
{
    StubDC *dc = stub_gdi_dc(hdc);
    COLORREF old;
    if (!dc)
        return -1;                       /* CLR_INVALID */
    old = dc->text_color;
    dc->text_color = (COLORREF)crColor & 0x00FFFFFF;
    return (int)old;
}

int SetBkMode(int hdc, int iBkMode)
{
    StubDC *dc = stub_gdi_dc(hdc);
    int old;
    if (!dc || (iBkMode != TRANSPARENT && iBkMode != OPAQUE))
        return 0;
    old = dc->bk_mode;
    dc->bk_mode = iBkMode;
    return old;
}

/* A memory DC over pixels (0xAARRGGBB, rows top-down, stride width * 4), which the caller keeps
 * pinned until StubPageDC_Release. GDI draws colour only: cairo sees the pixels as RGB24 and the
 * alpha bytes are put back on release. */
int StubPageDC_Create(uint32_t *pixels, int width, int height)
{
    int h, i, font = GetStockObject(SYSTEM_FONT);  /* before new_object: the table may move */
    StubDC *dc;
    if (!pixels || width <= 0 || height <= 0)
        return 0;
    h = new_object(OBJ_MEMDC);
    if (!h)
        return 0;
    dc = stub_gdi_dc(h);
    dc->pixels = pixels;
    dc->width = width;
    dc->height = height;
    dc->alpha = malloc((size_t)width * height);
    if (!dc->alpha) {
        objects[h - HANDLE_BASE].type = 0;
        return 0;
    }
    for (i = 0; i < width * height; i++)
        dc->alpha[i] = pixels[i] >> 24;
    dc->surface = cairo_image_surface_create_for_data((unsigned char *)pixels, CAIRO_FORMAT_RGB24,
                                                      width, height, width * 4);
    dc->cr = cairo_create(dc->surface);
    dc->font = font;
    dc->text_color = 0x000000;
    dc->bk_color = 0xFFFFFF;
    dc->bk_mode = OPAQUE;
    return h;
}

void StubPageDC_Release(int hdc)
{
    StubDC *dc = stub_gdi_dc(hdc);
    int i;
    if (!dc)
        return;
    cairo_destroy(dc->cr);
    cairo_surface_flush(dc->surface);
    cairo_surface_destroy(dc->surface);
    for (i = 0; i < dc->width * dc->height; i++)
        dc->pixels[i] = (dc->pixels[i] & 0x00FFFFFF) | ((uint32_t)dc->alpha[i] << 24);
    free(dc->alpha);
    objects[hdc - HANDLE_BASE].type = 0;
}
