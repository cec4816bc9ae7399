/*
 * Stand-in for the xcscan30 scanner SDK (not on this machine): the handle table of TWAIN and WIA
 * objects, and the simulated device's scan, a synthetic page computed from the current settings
 * (frame, resolution, colour mode, brightness, contrast, feeder sheet) as a packed DIB.
 */
#include <limits.h>
#include <math.h>
#include <pthread.h>
#include <stdlib.h>
#include <string.h>

#include "xcscan30.h"

/* ---- handle table ------------------------------------------------------------------------ */

/* The finalizers of the callers' helpers delete objects on another thread, so the table is
 * locked; a callback may delete its own object while the call that runs it is still on the
 * stack, so an object is freed only when no call is using it any more. */
static pthread_mutex_t table_lock = PTHREAD_MUTEX_INITIALIZER;
static struct object **table;
static int table_size;
static int next_handle = 1;

int objects_add(struct object *o, int kind)
{
    int i, handle = 0;
    pthread_mutex_lock(&table_lock);
    for (i = 0; i < table_size && table[i]; i++)
        ;
    if (i == table_size) {
        int n = table_size ? table_size * 2 : 16;
        struct object **t = realloc(table, n * sizeof *t);
        if (t) {
            memset(t + table_size, 0, (n - table_size) * sizeof *t);
            table = t;
            table_size = n;
        }
    }
    if (i < table_size) {
        o->handle = handle = next_handle++;
        o->kind = kind;
        o->busy = 0;
        o->deleted = 0;
        table[i] = o;
    }
    pthread_mutex_unlock(&table_lock);
    return handle;
}

struct object *objects_acquire(int handle, int kind)
{
    struct object *o = NULL;
    int i;
    if (handle == 0)
        return NULL;
    pthread_mutex_lock(&table_lock);
    for (i = 0; i < table_size; i++)
        if (table[i] && table[i]->handle == handle && table[i]->kind == kind) {
            o = table[i];
            o->busy++;
            break;
        }
    pthread_mutex_unlock(&table_lock);
    return o;
}

void objects_release(struct object *o)
{
    int do_free;
    pthread_mutex_lock(&table_lock);
    o->busy--;
    do_free = o->deleted && o->busy == 0;
    pthread_mutex_unlock(&table_lock);
    if (do_free)
        free(o);
}

/* Removes the handle from the table; returns 0, or -1 for an unknown handle. */
int objects_delete(int handle, int kind)
{
    struct object *o = NULL;
    int i, do_free = 0;
    pthread_mutex_lock(&table_lock);
    for (i = 0; i < table_size; i++)
        if (table[i] && table[i]->handle == handle && table[i]->kind == kind) {
            o = table[i];
            table[i] = NULL;
            o->deleted = 1;
            do_free = o->busy == 0;
            break;
        }
    pthread_mutex_unlock(&table_lock);
    if (do_free)
        free(o);
    return o ? 0 : -1;
}

/* ---- synthetic page ---------------------------------------------------------------------- */

static int clamp255(double v)
{
    return v < 0 ? 0 : v > 255 ? 255 : (int)(v + 0.5);
}

static void hue_to_rgb(double h, int *r, int *g, int *b)
{
    /* h in [0, 6): a fully saturated colour */
    double f = h - floor(h);
    int i = (int)floor(h) % 6, up = clamp255(255 * f), down = 255 - up;
    switch (i) {
    case 0: *r = 255; *g = up; *b = 0; break;
    case 1: *r = down; *g = 255; *b = 0; break;
    case 2: *r = 0; *g = 255; *b = up; break;
    case 3: *r = 0; *g = down; *b = 255; break;
    case 4: *r = up; *g = 0; *b = 255; break;
    default: *r = 255; *g = 0; *b = down; break;
    }
}

/* The original on the bed at (u, v) inches: a colour gradient, a colour wheel, a border, a gray
 * step wedge and, for a feeder sheet, as many black squares as its number. */
static void scene(double u, double v, int sheet, int *r, int *g, int *b)
{
    double du = u - BED_WIDTH_IN / 2, dv = v - 4.0, d = sqrt(du * du + dv * dv);
    int i;

    *r = clamp255(255 * u / BED_WIDTH_IN);
    *g = clamp255(255 * v / BED_HEIGHT_IN);
    *b = 255 - (*r + *g) / 2;

    if (d < 2.5) {
        hue_to_rgb((atan2(dv, du) + M_PI) / (2 * M_PI) * 6.0, r, g, b);
        /* towards the centre the wheel fades to white */
        *r = clamp255(*r + (255 - *r) * (1 - d / 2.5));
        *g = clamp255(*g + (255 - *g) * (1 - d / 2.5));
        *b = clamp255(*b + (255 - *b) * (1 - d / 2.5));
    }
    if (v >= 9.0 && v < 10.5 && u >= 0.5 && u < 8.0) {
        int step = (int)((u - 0.5) / 7.5 * 8);
        *r = *g = *b = step * 255 / 7;
    }
    for (i = 0; i < sheet; i++)
        if (u >= 0.5 + 0.6 * i && u < 0.9 + 0.6 * i && v >= 0.5 && v < 0.9)
            *r = *g = *b = 0;
    if ((u >= 0.25 && u < 0.3) || (u >= BED_WIDTH_IN - 0.3 && u < BED_WIDTH_IN - 0.25)
        || (v >= 0.25 && v < 0.3) || (v >= BED_HEIGHT_IN - 0.3 && v < BED_HEIGHT_IN - 0.25))
        *r = *g = *b = 0;
}

static const int bayer4[4][4] = {
    { 0, 8, 2, 10 }, { 12, 4, 14, 6 }, { 3, 11, 1, 9 }, { 15, 7, 13, 5 }
};

static void put32(uint8_t *p, uint32_t v)
{
    p[0] = v; p[1] = v >> 8; p[2] = v >> 16; p[3] = v >> 24;
}

uint8_t *scan_make_dib(const struct scan_settings *s, int *size,
                       progress_func progress, int progressUserData, int *stopped)
{
    long width = lround((s->right - s->left) * s->xdpi);
    long height = lround((s->bottom - s->top) * s->ydpi);
    int bpp = s->mode == MODE_RGB ? 24 : s->mode == MODE_BW ? 1 : 8;
    int colors = s->mode == MODE_RGB ? 0 : s->mode == MODE_BW ? 2 : 256;
    double factor = (1000.0 + s->contrast) / 1000.0, offset = s->brightness * 128.0 / 1000.0;
    size_t stride, total, header = 40 + (size_t)colors * 4;
    uint8_t *dib, *pal, *bits;
    long x, y, step;
    int i;

    *stopped = 0;
    if (width < 1 || height < 1)
        return NULL;
    stride = (((size_t)width * bpp + 31) / 32) * 4;
    if (stride > (size_t)INT_MAX / (size_t)height || stride * height > (size_t)INT_MAX - header)
        return NULL;
    total = header + stride * height;
    dib = calloc(1, total);
    if (!dib)
        return NULL;

    /* BITMAPINFOHEADER: a bottom-up BI_RGB DIB */
    put32(dib + 0, 40);
    put32(dib + 4, (uint32_t)width);
    put32(dib + 8, (uint32_t)height);
    dib[12] = 1;
    dib[14] = bpp;
    put32(dib + 16, 0);
    put32(dib + 20, (uint32_t)(stride * height));
    put32(dib + 24, (uint32_t)lround(s->xdpi / 0.0254));
    put32(dib + 28, (uint32_t)lround(s->ydpi / 0.0254));
    put32(dib + 32, colors);
    put32(dib + 36, 0);

    /* the palette of the pixel type, as RGBQUADs (blue, green, red, 0) */
    pal = dib + 40;
    if (s->mode == MODE_BW) {
        memset(pal + 4, 255, 3);
    } else if (s->mode == MODE_GRAY) {
        for (i = 0; i < 256; i++)
            memset(pal + i * 4, i, 3);
    } else if (s->mode == MODE_PALETTE) {
        /* a 6x6x6 colour cube, then 40 grays */
        for (i = 0; i < 216; i++) {
            pal[i * 4 + 2] = (i / 36) * 51;
            pal[i * 4 + 1] = (i / 6 % 6) * 51;
            pal[i * 4 + 0] = (i % 6) * 51;
        }
        for (i = 216; i < 256; i++)
            memset(pal + i * 4, (i - 216) * 255 / 39, 3);
    }

    bits = dib + header;
    step = height / 16 > 0 ? height / 16 : 1;
    for (y = 0; y < height; y++) {
        uint8_t *row = bits + (size_t)(height - 1 - y) * stride;
        double v = s->top + (y + 0.5) / s->ydpi;
        if (progress && y % step == 0 && progress(progressUserData, (float)y / height) != 0) {
            *stopped = 1;
            free(dib);
            return NULL;
        }
        for (x = 0; x < width; x++) {
            double u = s->left + (x + 0.5) / s->xdpi;
            int r, g, b, l;
            scene(u, v, s->sheet, &r, &g, &b);
            r = clamp255((r - 128) * factor + 128 + offset);
            g = clamp255((g - 128) * factor + 128 + offset);
            b = clamp255((b - 128) * factor + 128 + offset);
            l = (r * 299 + g * 587 + b * 114 + 500) / 1000;
            switch (s->mode) {
            case MODE_RGB:
                row[x * 3] = b; row[x * 3 + 1] = g; row[x * 3 + 2] = r;
                break;
            case MODE_GRAY:
                row[x] = l;
                break;
            case MODE_BW:
                if (l * 16 >= (bayer4[y & 3][x & 3] * 2 + 1) * 128)
                    row[x >> 3] |= 0x80 >> (x & 7);
                break;
            default: {
                int mx = r > g ? (r > b ? r : b) : (g > b ? g : b);
                int mn = r < g ? (r < b ? r : b) : (g < b ? g : b);
                if (mx - mn < 16)
                    row[x] = 216 + (l * 39 + 127) / 255;
                else
                    row[x] = ((r + 25) / 51) * 36 + ((g + 25) / 51) * 6 + (b + 25) / 51;
                break;
            }
            }
        }
    }
    if (progress && progress(progressUserData, 1.0f) != 0) {
        *stopped = 1;
        free(dib);
        return NULL;
    }
    *size = (int)total;
    return dib;
}
