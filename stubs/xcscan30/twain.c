/*
 * Stand-in for the xcscan30 scanner SDK (not on this machine): its TWAIN half. An object holds
 * the source manager's state and ONE simulated source with settable capabilities; enabling the
 * source scans synthetic pages (scan.c) and hands each to the callback set with SXC_SetProc,
 * then signals the end of the transfer with a call carrying no data. The transfer runs inside
 * SXC_EnableSource, on the caller's thread. There is no GUI: selecting a source "with the UI"
 * selects the one source, and ShowGUI scans with the current settings.
 * The unlock key and developer code are kept but unlock nothing: the object works in its demo
 * state, which does everything described here.
 * Results: Twain_Ok (0) or the negative Twain_Err_* codes; SXC_GetCurStatus gives the TWCC_
 * condition of the last call.
 */
#include <math.h>
#include <stdlib.h>
#include <string.h>

#include "xcscan30.h"

/* Twain API error codes (twain_def.cs) */
enum {
    Twain_Ok = 0, Twain_Err = -1, Twain_Err_NoDll = -2, Twain_Err_BadDll = -3, Twain_Err_NO_DSM = -4,
    Twain_Err_NO_DS = -5, Twain_Err_Canceled = -6, Twain_Err_Failure = -7, Twain_Err_InvalidArg = -8,
    Twain_Err_SetFailed = -9, Twain_Err_WrongSeq = -10, Twain_Err_Unsupported = -11, Twain_Err_NO_DS_Sel = -12
};

/* TWCC_ condition codes */
enum {
    TWCC_SUCCESS = 0, TWCC_BUMMER = 1, TWCC_LOWMEMORY = 2, TWCC_NODS = 3, TWCC_BADVALUE = 10,
    TWCC_SEQERROR = 11, TWCC_CAPUNSUPPORTED = 13
};

/* Capability flags */
#define UNITS_INCHES 0x0001
#define UNITS_CENTIMETERS 0x0002
#define UNITS_PICAS 0x0004
#define UNITS_POINTS 0x0008
#define UNITS_TWIPS 0x0010
#define UNITS_PIXELS 0x0020
#define UNITS_ALL 0x003F
#define PT_BW 0x0001
#define PT_GRAY 0x0002
#define PT_RGB 0x0004
#define PT_PALETTE 0x0008
#define PT_ALL 0x000F
#define BITS_1 0x0001
#define BITS_8 0x0008
#define BITS_24 0x0020

#define DEFAULT_DPI 100.0
#define RANGE_LIMIT 1000.0
#define EPSILON 1e-3

typedef struct {
    uint16_t MajorNum, MinorNum, Language, Country;
    char Info[34];
} TW_VERSION_4;

/* 160 bytes: SupportedGroups at 52, names at 56, 90 and 124 (as the callers' structure marshals) */
typedef struct {
    uint32_t Id;
    TW_VERSION_4 Version;
    uint16_t ProtocolMajor, ProtocolMinor;
    uint32_t SupportedGroups;
    char Manufacturer[34], ProductFamily[34], ProductName[34];
} TW_IDENTITY_4;

typedef struct {
    float Left, Top, Right, Bottom;
} twFrame;

struct twain {
    struct object head;
    int dsm_open, ds_selected, ds_open, ds_enabled;
    uint16_t status;
    get_data_func proc;
    int userData;
    /* the source's capabilities */
    int units, pixel_type, feeder, image_count;
    double left, top, right, bottom;    /* frame in inches */
    double xdpi, ydpi, brightness, contrast;
};

#define SOURCE_ID 1

/* Looks the object up; the caller releases it with done(). */
static struct twain *get(int handle)
{
    return (struct twain *)objects_acquire(handle, OBJ_TWAIN);
}

static int done(struct twain *t, int result, int status)
{
    t->status = status;
    objects_release(&t->head);
    return result;
}

/* For capabilities: the source must be open. */
static struct twain *get_open(int handle, int *result)
{
    struct twain *t = get(handle);
    *result = Twain_Err_InvalidArg;
    if (t && !t->ds_open) {
        *result = done(t, Twain_Err_WrongSeq, TWCC_SEQERROR);
        return NULL;
    }
    return t;
}

/* Units per inch of the current unit (lengths). */
static double per_inch(const struct twain *t, double dpi)
{
    switch (t->units) {
    case UNITS_CENTIMETERS: return 2.54;
    case UNITS_PICAS: return 6.0;
    case UNITS_POINTS: return 72.0;
    case UNITS_TWIPS: return 1440.0;
    case UNITS_PIXELS: return dpi;
    default: return 1.0;
    }
}

/* A resolution in dots per current unit (dots per inch when the unit is the pixel). */
static float res_out(const struct twain *t, double dpi)
{
    return (float)(t->units == UNITS_PIXELS ? dpi : dpi / per_inch(t, dpi));
}

static int single_flag(int v, int mask)
{
    return v > 0 && (v & mask) == v && (v & (v - 1)) == 0;
}

static int bits_of(int pixel_type)
{
    return pixel_type == PT_BW ? BITS_1 : pixel_type == PT_RGB ? BITS_24 : BITS_8;
}

EXPORT int SXC_CreateTwainObject(const char *key, const char *DevCode)
{
    struct twain *t = calloc(1, sizeof *t);
    int handle;
    (void)key;
    (void)DevCode;
    if (!t)
        return 0;
    t->units = UNITS_INCHES;
    t->pixel_type = PT_RGB;
    t->image_count = -1;
    t->left = 0;
    t->top = 0;
    t->right = 8.5;
    t->bottom = 11.0;
    t->xdpi = t->ydpi = DEFAULT_DPI;
    handle = objects_add(&t->head, OBJ_TWAIN);
    if (!handle)
        free(t);
    return handle;
}

EXPORT int SXC_DeleteTwainObject(int twObject)
{
    return objects_delete(twObject, OBJ_TWAIN) == 0 ? Twain_Ok : Twain_Err_InvalidArg;
}

/* Opens the source manager and the default source (the only one). */
EXPORT int SXC_InitTwain(int twObject)
{
    struct twain *t = get(twObject);
    if (!t)
        return Twain_Err_InvalidArg;
    if (t->ds_enabled)
        return done(t, Twain_Err_Failure, TWCC_SEQERROR);
    t->dsm_open = t->ds_selected = t->ds_open = 1;
    return done(t, Twain_Ok, TWCC_SUCCESS);
}

static int select_source(int twObject)
{
    struct twain *t = get(twObject);
    if (!t)
        return Twain_Err_InvalidArg;
    if (!t->dsm_open)
        return done(t, Twain_Err_NO_DSM, TWCC_SEQERROR);
    t->ds_selected = 1;
    return done(t, Twain_Ok, TWCC_SUCCESS);
}

EXPORT int SXC_SelectDefaultSource(int twObject)
{
    return select_source(twObject);
}

/* No GUI here: the one source is chosen. */
EXPORT int SXC_SelectSourceGUI(int twObject)
{
    return select_source(twObject);
}

EXPORT int SXC_GetNumberOfSources(int twObject, int *SrcNum)
{
    struct twain *t = get(twObject);
    if (!t)
        return Twain_Err_InvalidArg;
    if (!t->dsm_open)
        return done(t, Twain_Err_NO_DSM, TWCC_SEQERROR);
    if (!SrcNum)
        return done(t, Twain_Err_InvalidArg, TWCC_BADVALUE);
    *SrcNum = 1;
    return done(t, Twain_Ok, TWCC_SUCCESS);
}

static void fill_identity(TW_IDENTITY_4 *id)
{
    memset(id, 0, sizeof *id);
    id->Id = SOURCE_ID;
    id->Version.MajorNum = 1;
    id->Version.MinorNum = 0;
    id->Version.Language = 13;  /* English (USA) */
    id->Version.Country = 1;    /* USA */
    strcpy(id->Version.Info, "simulated");
    id->ProtocolMajor = 1;
    id->ProtocolMinor = 9;
    id->SupportedGroups = 0x3;  /* control | image */
    strcpy(id->Manufacturer, DEVICE_MANUFACTURER);
    strcpy(id->ProductFamily, DEVICE_FAMILY);
    strcpy(id->ProductName, DEVICE_NAME);
}

/* Fills SrcNum identities in the caller's buffer; entries past the one source are zeroed. */
EXPORT int SXC_GetSourcesInfo(int twObject, int SrcNum, TW_IDENTITY_4 *pIdentities)
{
    struct twain *t = get(twObject);
    if (!t)
        return Twain_Err_InvalidArg;
    if (!t->dsm_open)
        return done(t, Twain_Err_NO_DSM, TWCC_SEQERROR);
    if (SrcNum < 1 || !pIdentities)
        return done(t, Twain_Err_InvalidArg, TWCC_BADVALUE);
    memset(pIdentities, 0, (size_t)SrcNum * sizeof *pIdentities);
    fill_identity(pIdentities);
    return done(t, Twain_Ok, TWCC_SUCCESS);
}

/* Selects the source whose Id or product name the identity gives. */
EXPORT int SXC_SelectSourceByIdentity(int twObject, const TW_IDENTITY_4 *pIdentitie)
{
    struct twain *t = get(twObject);
    if (!t)
        return Twain_Err_InvalidArg;
    if (!t->dsm_open)
        return done(t, Twain_Err_NO_DSM, TWCC_SEQERROR);
    if (!pIdentitie)
        return done(t, Twain_Err_InvalidArg, TWCC_BADVALUE);
    if (pIdentitie->Id != SOURCE_ID
        && strncmp(pIdentitie->ProductName, DEVICE_NAME, sizeof pIdentitie->ProductName) != 0)
        return done(t, Twain_Err_NO_DS, TWCC_NODS);
    t->ds_selected = 1;
    return done(t, Twain_Ok, TWCC_SUCCESS);
}

/* Opens the manager (if needed) and the selected source (the default one if none is). */
EXPORT int SXC_OpenSource(int twObject)
{
    struct twain *t = get(twObject);
    if (!t)
        return Twain_Err_InvalidArg;
    t->dsm_open = t->ds_selected = t->ds_open = 1;
    return done(t, Twain_Ok, TWCC_SUCCESS);
}

EXPORT int SXC_CloseDS(int twObject)
{
    struct twain *t = get(twObject);
    if (!t)
        return Twain_Err_InvalidArg;
    if (!t->ds_open)
        return done(t, Twain_Err_WrongSeq, TWCC_SEQERROR);
    t->ds_open = t->ds_enabled = 0;
    return done(t, Twain_Ok, TWCC_SUCCESS);
}

EXPORT int SXC_SetProc(int twObject, get_data_func pProc, int userData)
{
    struct twain *t = get(twObject);
    if (!t)
        return Twain_Err_InvalidArg;
    t->proc = pProc;
    t->userData = userData;
    return done(t, Twain_Ok, TWCC_SUCCESS);
}

/* Scans: one page from the flatbed, or the count set by SXC_SetImageCount (-1: all sheets)
 * from the feeder. Each page goes to the callback as a packed DIB that stays valid until the
 * callback returns; then a call with no data (NULL, 0) ends the transfer and the source is
 * disabled again. If the callback deletes the object, the transfer stops there. */
EXPORT int SXC_EnableSource(int twObject, void *hWndParent, int ShowGUI)
{
    struct twain *t = get(twObject);
    int pages, i;
    (void)hWndParent;
    (void)ShowGUI;
    if (!t)
        return Twain_Err_InvalidArg;
    if (!t->ds_open || !t->proc)
        return done(t, Twain_Err_WrongSeq, TWCC_SEQERROR);
    pages = !t->feeder ? 1 : t->image_count < 0 || t->image_count > FEEDER_SHEETS ? FEEDER_SHEETS
                                                                                     : t->image_count;
    t->ds_enabled = 1;
    for (i = 0; i < pages; i++) {
        struct scan_settings s;
        uint8_t *dib;
        int size = 0, stopped;
        s.left = t->left;
        s.top = t->top;
        s.right = t->right;
        s.bottom = t->bottom;
        s.xdpi = t->xdpi;
        s.ydpi = t->ydpi;
        s.mode = t->pixel_type == PT_BW ? MODE_BW : t->pixel_type == PT_GRAY ? MODE_GRAY
                 : t->pixel_type == PT_PALETTE ? MODE_PALETTE : MODE_RGB;
        s.brightness = t->brightness;
        s.contrast = t->contrast;
        s.sheet = t->feeder ? i + 1 : 0;
        dib = scan_make_dib(&s, &size, NULL, 0, &stopped);
        if (!dib) {
            t->ds_enabled = 0;
            return done(t, Twain_Err_Failure, TWCC_LOWMEMORY);
        }
        t->proc(t->userData, dib, size);
        free(dib);
        if (t->head.deleted)
            return done(t, Twain_Ok, TWCC_SUCCESS);
    }
    t->proc(t->userData, NULL, 0);
    t->ds_enabled = 0;
    return done(t, Twain_Ok, TWCC_SUCCESS);
}

static int get_flag(int twObject, int *value, int which)
{
    struct twain *t = get(twObject);
    if (!t)
        return Twain_Err_InvalidArg;
    if (!value)
        return done(t, Twain_Err_InvalidArg, TWCC_BADVALUE);
    *value = which == 0 ? t->dsm_open : which == 1 ? t->ds_selected : which == 2 ? t->ds_open : t->ds_enabled;
    return done(t, Twain_Ok, TWCC_SUCCESS);
}

EXPORT int SXC_IsDSMOpened(int twObject, int *_is) { return get_flag(twObject, _is, 0); }
EXPORT int SXC_IsDSSelected(int twObject, int *_is) { return get_flag(twObject, _is, 1); }
EXPORT int SXC_IsDSOpened(int twObject, int *_is) { return get_flag(twObject, _is, 2); }
EXPORT int SXC_IsDSEnabled(int twObject, int *_is) { return get_flag(twObject, _is, 3); }

EXPORT int SXC_GetCurStatus(int twObject, uint16_t *pCurrentStaus)
{
    struct twain *t = get(twObject);
    if (!t)
        return Twain_Err_InvalidArg;
    if (!pCurrentStaus) {
        objects_release(&t->head);
        return Twain_Err_InvalidArg;
    }
    *pCurrentStaus = t->status;
    objects_release(&t->head);
    return Twain_Ok;
}

/* ---- capabilities (the source must be open) ---------------------------------------------- */

EXPORT int SXC_GetUnits(int twObject, int *Supported, int *Current, int *Default)
{
    int r;
    struct twain *t = get_open(twObject, &r);
    if (!t)
        return r;
    *Supported = UNITS_ALL;
    *Current = t->units;
    *Default = UNITS_INCHES;
    return done(t, Twain_Ok, TWCC_SUCCESS);
}

EXPORT int SXC_SetUnits(int twObject, int Units)
{
    int r;
    struct twain *t = get_open(twObject, &r);
    if (!t)
        return r;
    if (!single_flag(Units, UNITS_ALL))
        return done(t, Twain_Err_InvalidArg, TWCC_BADVALUE);
    t->units = Units;
    return done(t, Twain_Ok, TWCC_SUCCESS);
}

EXPORT int SXC_GetMaxWidth(int twObject, float *Width_max)
{
    int r;
    struct twain *t = get_open(twObject, &r);
    if (!t)
        return r;
    *Width_max = (float)(BED_WIDTH_IN * per_inch(t, t->xdpi));
    return done(t, Twain_Ok, TWCC_SUCCESS);
}

EXPORT int SXC_GetMaxHeight(int twObject, float *Height_max)
{
    int r;
    struct twain *t = get_open(twObject, &r);
    if (!t)
        return r;
    *Height_max = (float)(BED_HEIGHT_IN * per_inch(t, t->ydpi));
    return done(t, Twain_Ok, TWCC_SUCCESS);
}

EXPORT int SXC_GetXOpticalRes(int twObject, float *XOptical_max)
{
    int r;
    struct twain *t = get_open(twObject, &r);
    if (!t)
        return r;
    *XOptical_max = res_out(t, OPTICAL_DPI);
    return done(t, Twain_Ok, TWCC_SUCCESS);
}

EXPORT int SXC_GetYOpticalRes(int twObject, float *YOptical_max)
{
    int r;
    struct twain *t = get_open(twObject, &r);
    if (!t)
        return r;
    *YOptical_max = res_out(t, OPTICAL_DPI);
    return done(t, Twain_Ok, TWCC_SUCCESS);
}

static int get_res(int twObject, float *Min_val, float *Max_val, float *Current, float *Default, int y)
{
    int r;
    struct twain *t = get_open(twObject, &r);
    if (!t)
        return r;
    *Min_val = res_out(t, MIN_DPI);
    *Max_val = res_out(t, OPTICAL_DPI);
    *Current = res_out(t, y ? t->ydpi : t->xdpi);
    *Default = res_out(t, DEFAULT_DPI);
    return done(t, Twain_Ok, TWCC_SUCCESS);
}

EXPORT int SXC_GetXResolutionInfo(int twObject, float *Min_val, float *Max_val, float *Current, float *Default)
{
    return get_res(twObject, Min_val, Max_val, Current, Default, 0);
}

EXPORT int SXC_GetYResolutionInfo(int twObject, float *Min_val, float *Max_val, float *Current, float *Default)
{
    return get_res(twObject, Min_val, Max_val, Current, Default, 1);
}

static int set_res(int twObject, float res, int y)
{
    int r;
    double dpi;
    struct twain *t = get_open(twObject, &r);
    if (!t)
        return r;
    dpi = t->units == UNITS_PIXELS ? res : res * per_inch(t, 0);
    if (!(dpi >= MIN_DPI - EPSILON && dpi <= OPTICAL_DPI + EPSILON))
        return done(t, Twain_Err_SetFailed, TWCC_BADVALUE);
    if (y)
        t->ydpi = dpi;
    else
        t->xdpi = dpi;
    return done(t, Twain_Ok, TWCC_SUCCESS);
}

EXPORT int SXC_SetXResolution(int twObject, float XRes) { return set_res(twObject, XRes, 0); }
EXPORT int SXC_SetYResolution(int twObject, float YRes) { return set_res(twObject, YRes, 1); }

EXPORT int SXC_GetImageLayout(int twObject, twFrame *pFrame)
{
    int r;
    struct twain *t = get_open(twObject, &r);
    if (!t)
        return r;
    if (!pFrame)
        return done(t, Twain_Err_InvalidArg, TWCC_BADVALUE);
    pFrame->Left = (float)(t->left * per_inch(t, t->xdpi));
    pFrame->Top = (float)(t->top * per_inch(t, t->ydpi));
    pFrame->Right = (float)(t->right * per_inch(t, t->xdpi));
    pFrame->Bottom = (float)(t->bottom * per_inch(t, t->ydpi));
    return done(t, Twain_Ok, TWCC_SUCCESS);
}

/* The frame gives the four edges in the current units and must lie on the bed. */
EXPORT int SXC_SetImageLayout(int twObject, const twFrame *pFrame)
{
    int r;
    double l, tp, rt, b;
    struct twain *t = get_open(twObject, &r);
    if (!t)
        return r;
    if (!pFrame)
        return done(t, Twain_Err_InvalidArg, TWCC_BADVALUE);
    l = pFrame->Left / per_inch(t, t->xdpi);
    tp = pFrame->Top / per_inch(t, t->ydpi);
    rt = pFrame->Right / per_inch(t, t->xdpi);
    b = pFrame->Bottom / per_inch(t, t->ydpi);
    if (!(l >= -EPSILON && tp >= -EPSILON && rt <= BED_WIDTH_IN + EPSILON && b <= BED_HEIGHT_IN + EPSILON
          && l < rt && tp < b))
        return done(t, Twain_Err_SetFailed, TWCC_BADVALUE);
    t->left = fmax(l, 0);
    t->top = fmax(tp, 0);
    t->right = fmin(rt, BED_WIDTH_IN);
    t->bottom = fmin(b, BED_HEIGHT_IN);
    return done(t, Twain_Ok, TWCC_SUCCESS);
}

EXPORT int SXC_GetPixelTypeInfo(int twObject, int *Supported, int *Current, int *Default)
{
    int r;
    struct twain *t = get_open(twObject, &r);
    if (!t)
        return r;
    *Supported = PT_ALL;
    *Current = t->pixel_type;
    *Default = PT_RGB;
    return done(t, Twain_Ok, TWCC_SUCCESS);
}

/* A new pixel type brings its own bit depth: 1 for black and white, 24 for RGB, 8 otherwise. */
EXPORT int SXC_SetPixelType(int twObject, int PixelType)
{
    int r;
    struct twain *t = get_open(twObject, &r);
    if (!t)
        return r;
    if (!single_flag(PixelType, PT_ALL))
        return done(t, Twain_Err_InvalidArg, TWCC_BADVALUE);
    t->pixel_type = PixelType;
    return done(t, Twain_Ok, TWCC_SUCCESS);
}

/* The bit depths of the current pixel type (one each). */
EXPORT int SXC_GetBitsDepth(int twObject, int *Supported, int *Current, int *Default)
{
    int r;
    struct twain *t = get_open(twObject, &r);
    if (!t)
        return r;
    *Supported = *Current = *Default = bits_of(t->pixel_type);
    return done(t, Twain_Ok, TWCC_SUCCESS);
}

EXPORT int SXC_SetBitsDepth(int twObject, int Depth)
{
    int r;
    struct twain *t = get_open(twObject, &r);
    if (!t)
        return r;
    if (!single_flag(Depth, 0x7F))
        return done(t, Twain_Err_InvalidArg, TWCC_BADVALUE);
    if (Depth != bits_of(t->pixel_type))
        return done(t, Twain_Err_SetFailed, TWCC_BADVALUE);
    return done(t, Twain_Ok, TWCC_SUCCESS);
}

EXPORT int SXC_HasFeeder(int twObject, int *hasFeader)
{
    int r;
    struct twain *t = get_open(twObject, &r);
    if (!t)
        return r;
    *hasFeader = 1;
    return done(t, Twain_Ok, TWCC_SUCCESS);
}

EXPORT int SXC_SelectFeeder(int twObject, int SelFeeder)
{
    int r;
    struct twain *t = get_open(twObject, &r);
    if (!t)
        return r;
    t->feeder = SelFeeder != 0;
    return done(t, Twain_Ok, TWCC_SUCCESS);
}

/* Pages per feeder transfer; -1 for all sheets in the feeder. */
EXPORT int SXC_SetImageCount(int twObject, int imCount)
{
    int r;
    struct twain *t = get_open(twObject, &r);
    if (!t)
        return r;
    if (imCount < 1 && imCount != -1)
        return done(t, Twain_Err_InvalidArg, TWCC_BADVALUE);
    t->image_count = imCount;
    return done(t, Twain_Ok, TWCC_SUCCESS);
}

static int get_range(int twObject, float *Min_val, float *Max_val, float *Current, float *Default, int contrast)
{
    int r;
    struct twain *t = get_open(twObject, &r);
    if (!t)
        return r;
    *Min_val = -RANGE_LIMIT;
    *Max_val = RANGE_LIMIT;
    *Current = (float)(contrast ? t->contrast : t->brightness);
    *Default = 0;
    return done(t, Twain_Ok, TWCC_SUCCESS);
}

static int set_range(int twObject, float value, int contrast)
{
    int r;
    struct twain *t = get_open(twObject, &r);
    if (!t)
        return r;
    if (!(value >= -RANGE_LIMIT && value <= RANGE_LIMIT))
        return done(t, Twain_Err_SetFailed, TWCC_BADVALUE);
    if (contrast)
        t->contrast = value;
    else
        t->brightness = value;
    return done(t, Twain_Ok, TWCC_SUCCESS);
}

EXPORT int SXC_GetBrightness(int twObject, float *Min_val, float *Max_val, float *Current, float *Default)
{
    return get_range(twObject, Min_val, Max_val, Current, Default, 0);
}

EXPORT int SXC_GetContrast(int twObject, float *Min_val, float *Max_val, float *Current, float *Default)
{
    return get_range(twObject, Min_val, Max_val, Current, Default, 1);
}

EXPORT int SXC_SetBrightness(int twObject, float Brightness) { return set_range(twObject, Brightness, 0); }
EXPORT int SXC_SetContrast(int twObject, float Contrast) { return set_range(twObject, Contrast, 1); }
