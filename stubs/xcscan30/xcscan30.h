/*
 * Stand-in for the xcscan30 scanner SDK (TWAIN and WIA scanning library), which is not on this
 * machine: the internals shared by twain.c, wia.c and scan.c. One simulated TWAIN source and one
 * simulated WIA device; a scan is a synthetic page computed from the current settings and handed
 * to the caller's callback as a packed DIB.
 */
#ifndef XCSCAN30_H
#define XCSCAN30_H

#include <stdint.h>

#define EXPORT __attribute__((visibility("default")))

/* Callbacks, as the callers declare them (Get_Data_Func, Progress_Func). */
typedef void (*get_data_func)(int userData, void *pData, int DataSize);
typedef int (*progress_func)(int userData, float PerCents);

/* Kinds of objects in the handle table. */
enum { OBJ_TWAIN = 1, OBJ_WIA = 2 };

/* Common head of every object; a handle is an int that the table maps to the object. */
struct object {
    int handle;
    int kind;
    int busy;       /* calls in progress on this object */
    int deleted;    /* deleted while busy: freed when the last call returns */
};

int objects_add(struct object *o, int kind);
struct object *objects_acquire(int handle, int kind);
void objects_release(struct object *o);
int objects_delete(int handle, int kind);

/* The scanner bed: 8.5 by 11.7 inches, 1200 dpi optical. */
#define BED_WIDTH_IN 8.5
#define BED_HEIGHT_IN 11.7
#define OPTICAL_DPI 1200.0
#define MIN_DPI 50.0
#define FEEDER_SHEETS 3

/* Colour modes of a synthetic page. */
enum { MODE_BW = 1, MODE_GRAY = 2, MODE_RGB = 3, MODE_PALETTE = 4 };

struct scan_settings {
    double left, top, right, bottom;    /* frame on the bed, in inches */
    double xdpi, ydpi;
    int mode;                           /* MODE_* : 1 bpp, 8 bpp gray, 24 bpp, 8 bpp colour palette */
    double brightness, contrast;        /* -1000 .. 1000, 0 leaves the page as it is */
    int sheet;                          /* 0 for the flatbed, 1.. for sheets from the feeder */
};

/* Builds the packed DIB (BITMAPINFOHEADER, palette, bottom-up rows) of one synthetic page.
 * Calls progress (when given) with fractions 0..1 while it computes the rows; a nonzero return
 * stops it. Returns a malloc'ed block and its size, or NULL (out of memory, bad frame, stopped). */
uint8_t *scan_make_dib(const struct scan_settings *s, int *size,
                       progress_func progress, int progressUserData, int *stopped);

/* The identity of the one device. */
#define DEVICE_MANUFACTURER "Suite stand-in"
#define DEVICE_FAMILY "Simulated scanner"
#define DEVICE_NAME "Simulated flatbed scanner"
#define WIA_DEVICE_ID "SIMULATED-SCANNER\\0000"

#endif
