/* Stand-in for the Win32 GDI object tables (gdi32.dll) that the demos' drawing calls share:
 * the fonts and device contexts behind the 32-bit int handles the callers carry.
 * libgdi32.so owns the tables; libuser32.so (DrawText) reaches them through the functions below. */
#ifndef STUB_GDI_OBJECTS_H
#define STUB_GDI_OBJECTS_H

#include <stdint.h>
#include <cairo.h>

typedef uint32_t COLORREF;               /* 0x00BBGGRR */

/* The ANSI LOGFONT as the callers marshal it: 5 ints, 8 bytes, 32 chars = 60 bytes. */
#define LF_FACESIZE 32
typedef struct {
    int32_t lfHeight;
    int32_t lfWidth;
    int32_t lfEscapement;
    int32_t lfOrientation;
    int32_t lfWeight;
    uint8_t lfItalic;
    uint8_t lfUnderline;
    uint8_t lfStrikeOut;
    uint8_t lfCharSet;
    uint8_t lfOutPrecision;
    uint8_t lfClipPrecision;
    uint8_t lfQuality;
    uint8_t lfPitchAndFamily;
    char lfFaceName[LF_FACESIZE];
} LOGFONTA;

typedef struct {
    int32_t left, top, right, bottom;
} RECT;

#define TRANSPARENT 1
#define OPAQUE 2

/* A memory DC drawing into a caller's 0xAARRGGBB buffer. */
typedef struct {
    cairo_surface_t *surface;
    cairo_t *cr;
    uint32_t *pixels;
    int width, height;
    uint8_t *alpha;                      /* the buffer's alpha bytes, put back on release */
    int font;                            /* selected font handle */
    COLORREF text_color, bk_color;
    int bk_mode;
} StubDC;

StubDC *stub_gdi_dc(int hdc);
const LOGFONTA *stub_gdi_font(int hfont);

#endif
