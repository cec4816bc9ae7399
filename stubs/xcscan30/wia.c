/*
 * Stand-in for the xcscan30 scanner SDK (not on this machine): its WIA half. An object holds the
 * device manager and ONE simulated device (flatbed and a feeder of 3 sheets) with settable colour
 * mode, resolution, scan geometry and document handling. A transfer scans synthetic pages
 * (scan.c) inside the call, reporting progress as fractions 0..1 to the progress callback (a
 * nonzero return stops the transfer), hands each page as a packed DIB to the data callback, and
 * ends with a data call carrying no data (NULL, 0). There is no GUI: selecting "with the UI"
 * selects the one device and the GUI transfer scans with the current settings.
 * The unlock key and developer code unlock nothing: the object stays in its demo state, which
 * does everything described here.
 * Results: WIA_OK (0) or the negative WIA_ERR* codes.
 * Colour modes (SXC_WIASetColorMode): 0 black and white (threshold), 1 black and white
 * (dithered), 2 grayscale, 3 colour. Resolutions in dpi; SXC_WIAGetMaxWH gives the bed in
 * thousandths of an inch; the scan geometry is in pixels at its own resolutions. Document
 * handling: capabilities feeder (1) | flatbed (2), status feeder ready (1) | flatbed ready (2),
 * capacity 3 sheets; SXC_WIASelectHandler takes 1 (feeder) or 2 (flatbed).
 */
#include <stdlib.h>
#include <string.h>

#include "xcscan30.h"

enum { WIA_OK = 0, WIA_ERR = -1, WIA_ERR_NO_DEV_MAN = -2, WIA_ERR_NO_DEV_ITEM = -3, WIA_ERR_INVALID_ARG = -4 };

#define HANDLER_FEEDER 1
#define HANDLER_FLATBED 2
#define DEFAULT_DPI 100
#define DEVICE_TYPE_SCANNER 1

/* Strings are UTF-16, allocated with malloc: the caller's marshaller frees them. */
typedef struct {
    uint16_t *VendorDecsription;
    uint16_t *DeviceDecsription;
    int DeviceType;
    uint16_t *DeviceName;
    uint16_t *DeviceID;
    uint16_t *DriverVersion;
    uint16_t *WIAVersion;
} WIA_Device_Information;

typedef struct {
    int Capabilites, Status, Capacity;
} WIA_Handling_Information;

typedef struct {
    int XRes, YRes, XPos, YPos, Width, Height;
} WIA_Scan_Geometry;

struct wia {
    struct object head;
    int manager, selected;
    int mode;                           /* MODE_* */
    int handler;
    int xdpi, ydpi;
    double left, top, right, bottom;    /* inches */
};

static struct wia *get(int handle)
{
    return (struct wia *)objects_acquire(handle, OBJ_WIA);
}

static int done(struct wia *w, int result)
{
    objects_release(&w->head);
    return result;
}

/* For the device's properties and transfers: a manager and a selected device. */
static struct wia *get_device(int handle, int *result)
{
    struct wia *w = get(handle);
    *result = WIA_ERR_INVALID_ARG;
    if (w && !w->manager) {
        *result = done(w, WIA_ERR_NO_DEV_MAN);
        return NULL;
    }
    if (w && !w->selected) {
        *result = done(w, WIA_ERR_NO_DEV_ITEM);
        return NULL;
    }
    return w;
}

static uint16_t *wide(const char *s)
{
    size_t n = strlen(s), i;
    uint16_t *p = malloc((n + 1) * sizeof *p);
    if (p) {
        for (i = 0; i <= n; i++)
            p[i] = (unsigned char)s[i];
    }
    return p;
}

static void fill_info(WIA_Device_Information *info)
{
    info->VendorDecsription = wide(DEVICE_MANUFACTURER);
    info->DeviceDecsription = wide(DEVICE_NAME);
    info->DeviceType = DEVICE_TYPE_SCANNER;
    info->DeviceName = wide(DEVICE_FAMILY);
    info->DeviceID = wide(WIA_DEVICE_ID);
    info->DriverVersion = wide("1.0.0.0");
    info->WIAVersion = wide("1.0");
}

EXPORT int SXC_CreateWiaObject(const char *key, const char *DevCode)
{
    struct wia *w = calloc(1, sizeof *w);
    int handle;
    (void)key;
    (void)DevCode;
    if (!w)
        return 0;
    w->mode = MODE_RGB;
    w->handler = HANDLER_FLATBED;
    w->xdpi = w->ydpi = DEFAULT_DPI;
    w->right = 8.5;
    w->bottom = 11.0;
    handle = objects_add(&w->head, OBJ_WIA);
    if (!handle)
        free(w);
    return handle;
}

EXPORT int SXC_DeleteWiaObject(int wiaObject)
{
    return objects_delete(wiaObject, OBJ_WIA) == 0 ? WIA_OK : WIA_ERR_INVALID_ARG;
}

EXPORT int SXC_CreateWIAManager(int wiaObject)
{
    struct wia *w = get(wiaObject);
    if (!w)
        return WIA_ERR_INVALID_ARG;
    w->manager = 1;
    return done(w, WIA_OK);
}

/* No GUI here: the one device is selected. */
EXPORT int SXC_WIASelectDeviceGUI(int wiaObject, void *hParentWnd)
{
    struct wia *w = get(wiaObject);
    (void)hParentWnd;
    if (!w)
        return WIA_ERR_INVALID_ARG;
    if (!w->manager)
        return done(w, WIA_ERR_NO_DEV_MAN);
    w->selected = 1;
    return done(w, WIA_OK);
}

EXPORT int SXC_WIASelectDeviceByID2(int wiaObject, const char *DevID)
{
    struct wia *w = get(wiaObject);
    if (!w)
        return WIA_ERR_INVALID_ARG;
    if (!w->manager)
        return done(w, WIA_ERR_NO_DEV_MAN);
    if (!DevID)
        return done(w, WIA_ERR_INVALID_ARG);
    if (strcmp(DevID, WIA_DEVICE_ID) != 0)
        return done(w, WIA_ERR_NO_DEV_ITEM);
    w->selected = 1;
    return done(w, WIA_OK);
}

EXPORT int SXC_WIAGetDeviceNumber(int wiaObject, int *DevCount)
{
    struct wia *w = get(wiaObject);
    if (!w)
        return WIA_ERR_INVALID_ARG;
    if (!w->manager)
        return done(w, WIA_ERR_NO_DEV_MAN);
    *DevCount = 1;
    return done(w, WIA_OK);
}

/* Information on the selected device. */
EXPORT int SXC_WIAGetDeviceInfo(int wiaObject, WIA_Device_Information *pInfo)
{
    int r;
    struct wia *w = get_device(wiaObject, &r);
    if (!w)
        return r;
    fill_info(pInfo);
    return done(w, WIA_OK);
}

/* Fills the first Count entries with the devices there are (one). */
EXPORT int SXC_WIAGetAllDevices(int wiaObject, WIA_Device_Information *pInfo, int Count)
{
    struct wia *w = get(wiaObject);
    if (!w)
        return WIA_ERR_INVALID_ARG;
    if (!w->manager)
        return done(w, WIA_ERR_NO_DEV_MAN);
    if (!pInfo || Count < 1)
        return done(w, WIA_ERR_INVALID_ARG);
    fill_info(pInfo);
    return done(w, WIA_OK);
}

EXPORT int SXC_WIASetColorMode(int wiaObject, int mode)
{
    int r;
    struct wia *w = get_device(wiaObject, &r);
    if (!w)
        return r;
    if (mode < 0 || mode > 3)
        return done(w, WIA_ERR_INVALID_ARG);
    w->mode = mode <= 1 ? MODE_BW : mode == 2 ? MODE_GRAY : MODE_RGB;
    return done(w, WIA_OK);
}

static int get_pair(int wiaObject, int *a, int *b, int va, int vb)
{
    int r;
    struct wia *w = get_device(wiaObject, &r);
    if (!w)
        return r;
    *a = va;
    *b = vb;
    return done(w, WIA_OK);
}

EXPORT int SXC_WIAGetMinMax_XRes(int wiaObject, int *XRes_min, int *XRes_max)
{
    return get_pair(wiaObject, XRes_min, XRes_max, (int)MIN_DPI, (int)OPTICAL_DPI);
}

EXPORT int SXC_WIAGetMinMax_YRes(int wiaObject, int *YRes_min, int *YRes_max)
{
    return get_pair(wiaObject, YRes_min, YRes_max, (int)MIN_DPI, (int)OPTICAL_DPI);
}

EXPORT int SXC_WIAGetCurXYRes(int wiaObject, int *XRes, int *YRes)
{
    int r;
    struct wia *w = get_device(wiaObject, &r);
    if (!w)
        return r;
    *XRes = w->xdpi;
    *YRes = w->ydpi;
    return done(w, WIA_OK);
}

static int res_ok(int dpi)
{
    return dpi >= MIN_DPI && dpi <= OPTICAL_DPI;
}

EXPORT int SXC_WIASetCurXYRes(int wiaObject, int XRes, int YRes)
{
    int r;
    struct wia *w = get_device(wiaObject, &r);
    if (!w)
        return r;
    if (!res_ok(XRes) || !res_ok(YRes))
        return done(w, WIA_ERR_INVALID_ARG);
    w->xdpi = XRes;
    w->ydpi = YRes;
    return done(w, WIA_OK);
}

EXPORT int SXC_WIAGetOpticalXRes(int wiaObject, int *XRes_max)
{
    int unused;
    return get_pair(wiaObject, XRes_max, &unused, (int)OPTICAL_DPI, 0);
}

EXPORT int SXC_WIAGetOpticalYRes(int wiaObject, int *YRes_max)
{
    int unused;
    return get_pair(wiaObject, YRes_max, &unused, (int)OPTICAL_DPI, 0);
}

EXPORT int SXC_WIAGetMaxWH(int wiaObject, int *Width_max, int *Height_max)
{
    return get_pair(wiaObject, Width_max, Height_max, (int)(BED_WIDTH_IN * 1000), (int)(BED_HEIGHT_IN * 1000));
}

EXPORT int SXC_WIAGetHandlingInfo(int wiaObject, WIA_Handling_Information *pHandling)
{
    int r;
    struct wia *w = get_device(wiaObject, &r);
    if (!w)
        return r;
    pHandling->Capabilites = HANDLER_FEEDER | HANDLER_FLATBED;
    pHandling->Status = HANDLER_FEEDER | HANDLER_FLATBED;
    pHandling->Capacity = FEEDER_SHEETS;
    return done(w, WIA_OK);
}

EXPORT int SXC_WIASelectHandler(int wiaObject, int mode)
{
    int r;
    struct wia *w = get_device(wiaObject, &r);
    if (!w)
        return r;
    if (mode != HANDLER_FEEDER && mode != HANDLER_FLATBED)
        return done(w, WIA_ERR_INVALID_ARG);
    w->handler = mode;
    return done(w, WIA_OK);
}

/* Resolutions and an area in pixels at those resolutions, which must lie on the bed. */
EXPORT int SXC_WIASetScanGeometry(int wiaObject, const WIA_Scan_Geometry *g)
{
    int r;
    struct wia *w = get_device(wiaObject, &r);
    if (!w)
        return r;
    if (!g || !res_ok(g->XRes) || !res_ok(g->YRes) || g->XPos < 0 || g->YPos < 0 || g->Width < 1
        || g->Height < 1 || (double)g->XPos + g->Width > BED_WIDTH_IN * g->XRes + 0.5
        || (double)g->YPos + g->Height > BED_HEIGHT_IN * g->YRes + 0.5)
        return done(w, WIA_ERR_INVALID_ARG);
    w->xdpi = g->XRes;
    w->ydpi = g->YRes;
    w->left = (double)g->XPos / g->XRes;
    w->top = (double)g->YPos / g->YRes;
    w->right = (double)(g->XPos + g->Width) / g->XRes;
    w->bottom = (double)(g->YPos + g->Height) / g->YRes;
    return done(w, WIA_OK);
}

/* One page from the flatbed, or up to MaxCount sheets (all when MaxCount < 1) from the feeder. */
static int transfer(int wiaObject, get_data_func pProc, int userData, int MaxCount,
                    progress_func pProgress, int progressUserData)
{
    int r, pages, i;
    struct wia *w = get_device(wiaObject, &r);
    if (!w)
        return r;
    if (!pProc)
        return done(w, WIA_ERR_INVALID_ARG);
    pages = w->handler == HANDLER_FLATBED ? 1 : MaxCount < 1 || MaxCount > FEEDER_SHEETS ? FEEDER_SHEETS : MaxCount;
    for (i = 0; i < pages; i++) {
        struct scan_settings s;
        uint8_t *dib;
        int size = 0, stopped;
        s.left = w->left;
        s.top = w->top;
        s.right = w->right;
        s.bottom = w->bottom;
        s.xdpi = w->xdpi;
        s.ydpi = w->ydpi;
        s.mode = w->mode;
        s.brightness = 0;
        s.contrast = 0;
        s.sheet = w->handler == HANDLER_FEEDER ? i + 1 : 0;
        dib = scan_make_dib(&s, &size, pProgress, progressUserData, &stopped);
        if (!dib)
            return done(w, WIA_ERR);
        if (w->head.deleted) {
            free(dib);
            return done(w, WIA_OK);
        }
        pProc(userData, dib, size);
        free(dib);
        if (w->head.deleted)
            return done(w, WIA_OK);
    }
    pProc(userData, NULL, 0);
    return done(w, WIA_OK);
}

EXPORT int SXC_WIADoTransfer(int wiaObject, get_data_func pProc, int userData, int MaxCount,
                             progress_func pProgress, int progressUserData)
{
    return transfer(wiaObject, pProc, userData, MaxCount, pProgress, progressUserData);
}

/* No GUI here: the transfer uses the current settings. */
EXPORT int SXC_WIADoTransferGUI(int wiaObject, get_data_func pProc, int userData, int MaxCount,
                                progress_func pProgress, int progressUserData)
{
    return transfer(wiaObject, pProc, userData, MaxCount, pProgress, progressUserData);
}
