/*
 * Stand-in for the ixclib30 imaging library's C API (not on this machine): pages made from
 * memory, images holding copies of pages, saving an image to a file (BMP), a save dialog that is
 * a real file chooser (zenity --file-selection --save, found on PATH), and the texts of the error
 * codes (errors.h, the same codes the AxImages component stand-in sets).
 * Results: 0 on success, else an error code with bit 31 set (errors.h); the IMG_Err_Format*
 * functions return the length of the text they wrote, 0 when the code has no such part.
 * Handles are ints.
 */
#include <errno.h>
#include <pthread.h>
#include <spawn.h>
#include <stddef.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/wait.h>
#include <unistd.h>

#include "errors.h"

#define EXPORT __attribute__((visibility("default")))

#define ERR_ARG IMG_MAKE_ERROR(IMG_FACILITY_IMAGING, IMG_CODE_INVALID_ARGUMENT)
#define ERR_FORMAT IMG_MAKE_ERROR(IMG_FACILITY_IMAGING, IMG_CODE_BAD_PAGE_FORMAT)
#define ERR_MEMORY IMG_MAKE_ERROR(IMG_FACILITY_IMAGING, IMG_CODE_OUT_OF_MEMORY)
#define ERR_INDEX IMG_MAKE_ERROR(IMG_FACILITY_IMAGING, IMG_CODE_INDEX_OUT_OF_RANGE)
#define ERR_NOT_SUPPORTED IMG_MAKE_ERROR(IMG_FACILITY_IMAGING, IMG_CODE_NOT_SUPPORTED)
#define ERR_FILE_FORMAT IMG_MAKE_ERROR(IMG_FACILITY_FILE, IMG_CODE_UNKNOWN_FILE_FORMAT)
#define ERR_WRITE IMG_MAKE_ERROR(IMG_FACILITY_FILE, IMG_CODE_WRITE_FAILED)

extern char **environ;

/* ---- objects and handles ----------------------------------------------------------------- */

enum { KIND_PAGE = 1, KIND_IMAGE, KIND_DIALOG };

struct page {
    int width, height, bpp;     /* bpp 1, 4, 8, 16 (5-5-5), 24 or 32 */
    int stride;                 /* bytes per row of bits, rows top-down */
    int palcount;
    uint8_t palette[256 * 4];   /* RGBQUADs: blue, green, red, 0 */
    uint8_t *bits;
};

struct image {
    int count;
    struct page **pages;
};

struct dialog {
    char *initial_dir, *file_name, *path;
};

struct slot {
    int handle, kind;
    void *object;
};

static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static struct slot *slots;
static int slot_count;
static int next_handle = 1;

static int add(int kind, void *object)
{
    int i, handle = 0;
    pthread_mutex_lock(&lock);
    for (i = 0; i < slot_count && slots[i].object; i++)
        ;
    if (i == slot_count) {
        int n = slot_count ? slot_count * 2 : 16;
        struct slot *s = realloc(slots, n * sizeof *s);
        if (s) {
            memset(s + slot_count, 0, (n - slot_count) * sizeof *s);
            slots = s;
            slot_count = n;
        }
    }
    if (i < slot_count) {
        slots[i].handle = handle = next_handle++;
        slots[i].kind = kind;
        slots[i].object = object;
    }
    pthread_mutex_unlock(&lock);
    return handle;
}

static void *find(int handle, int kind, int remove)
{
    void *o = NULL;
    int i;
    pthread_mutex_lock(&lock);
    for (i = 0; i < slot_count; i++)
        if (slots[i].object && slots[i].handle == handle && slots[i].kind == kind) {
            o = slots[i].object;
            if (remove)
                slots[i].object = NULL;
            break;
        }
    pthread_mutex_unlock(&lock);
    return o;
}

static void page_free(struct page *p)
{
    if (p) {
        free(p->bits);
        free(p);
    }
}

static struct page *page_copy(const struct page *p)
{
    struct page *c = malloc(sizeof *c);
    if (!c)
        return NULL;
    *c = *p;
    c->bits = malloc((size_t)p->stride * p->height);
    if (!c->bits) {
        free(c);
        return NULL;
    }
    memcpy(c->bits, p->bits, (size_t)p->stride * p->height);
    return c;
}

/* ---- pages and images -------------------------------------------------------------------- */

/* memtype: 1 = 1 bpp, 2 = 4 bpp, 3 = 8 bpp (indexed, palcount RGBQUADs at palette, a gray ramp
 * when there is none), 4 = 16 bpp (5-5-5), 5 = 24 bpp, 6 = 32 bpp. Row y of the picture starts
 * at data + y * stride, so a negative stride reads a bottom-up DIB top-down. dataSize is not
 * needed: the rows are given by height and stride. */
EXPORT int IMG_PageCreateFromMemory(int width, int height, int memtype, const uint8_t *data, int stride,
                                    int dataSize, int palcount, const uint8_t *palette, int *page)
{
    static const int bpps[] = { 0, 1, 4, 8, 16, 24, 32 };
    struct page *p;
    int y, row;
    (void)dataSize;

    if (!page || !data || width < 1 || height < 1)
        return ERR_ARG;
    *page = 0;
    if (memtype < 1 || memtype > 6)
        return ERR_FORMAT;
    p = calloc(1, sizeof *p);
    if (!p)
        return ERR_MEMORY;
    p->width = width;
    p->height = height;
    p->bpp = bpps[memtype];
    row = (int)(((int64_t)width * p->bpp + 7) / 8);
    if ((stride < 0 ? -(int64_t)stride : stride) < row) {
        free(p);
        return ERR_ARG;
    }
    p->stride = (row + 3) & ~3;
    if (p->bpp <= 8) {
        int max = 1 << p->bpp, i;
        if (palette && palcount > 0) {
            p->palcount = palcount < max ? palcount : max;
            memcpy(p->palette, palette, (size_t)p->palcount * 4);
        } else {
            p->palcount = max;
            for (i = 0; i < max; i++)
                memset(p->palette + i * 4, i * 255 / (max - 1), 3);
        }
    }
    p->bits = calloc((size_t)height, (size_t)p->stride);
    if (!p->bits) {
        free(p);
        return ERR_MEMORY;
    }
    for (y = 0; y < height; y++)
        memcpy(p->bits + (size_t)y * p->stride, data + (ptrdiff_t)y * stride, (size_t)row);
    *page = add(KIND_PAGE, p);
    if (!*page) {
        page_free(p);
        return ERR_MEMORY;
    }
    return 0;
}

EXPORT int IMG_PageDestroy(int page)
{
    struct page *p = find(page, KIND_PAGE, 1);
    if (!p)
        return ERR_ARG;
    page_free(p);
    return 0;
}

EXPORT int IMG_ImageCreateEmpty(int *image)
{
    struct image *m;
    if (!image)
        return ERR_ARG;
    *image = 0;
    m = calloc(1, sizeof *m);
    if (!m)
        return ERR_MEMORY;
    *image = add(KIND_IMAGE, m);
    if (!*image) {
        free(m);
        return ERR_MEMORY;
    }
    return 0;
}

/* Inserts a copy of the page before index; -1 (or the page count) appends. */
EXPORT int IMG_ImageInsertPage(int image, int index, int page)
{
    struct image *m = find(image, KIND_IMAGE, 0);
    struct page *p = find(page, KIND_PAGE, 0), *c, **pages;
    if (!m || !p)
        return ERR_ARG;
    if (index == -1)
        index = m->count;
    if (index < 0 || index > m->count)
        return ERR_INDEX;
    c = page_copy(p);
    pages = c ? realloc(m->pages, (m->count + 1) * sizeof *pages) : NULL;
    if (!pages) {
        page_free(c);
        return ERR_MEMORY;
    }
    memmove(pages + index + 1, pages + index, (m->count - index) * sizeof *pages);
    pages[index] = c;
    m->pages = pages;
    m->count++;
    return 0;
}

EXPORT int IMG_ImageDestroy(int image)
{
    struct image *m = find(image, KIND_IMAGE, 1);
    int i;
    if (!m)
        return ERR_ARG;
    for (i = 0; i < m->count; i++)
        page_free(m->pages[i]);
    free(m->pages);
    free(m);
    return 0;
}

/* ---- saving ------------------------------------------------------------------------------ */

static void put16(uint8_t *b, unsigned v) { b[0] = v; b[1] = v >> 8; }
static void put32(uint8_t *b, uint32_t v) { b[0] = v; b[1] = v >> 8; b[2] = v >> 16; b[3] = v >> 24; }

/* A bottom-up BI_RGB bitmap file in the page's own bit depth. */
static int write_bmp(const struct page *p, const char *fname)
{
    uint8_t head[54];
    uint32_t image_size = (uint32_t)p->stride * p->height;
    uint32_t offset = 54 + (p->bpp <= 8 ? p->palcount * 4 : 0);
    FILE *f = fopen(fname, "wb");
    int y, ok;

    if (!f)
        return ERR_WRITE;
    memset(head, 0, sizeof head);
    head[0] = 'B';
    head[1] = 'M';
    put32(head + 2, offset + image_size);
    put32(head + 10, offset);
    put32(head + 14, 40);
    put32(head + 18, (uint32_t)p->width);
    put32(head + 22, (uint32_t)p->height);
    put16(head + 26, 1);
    put16(head + 28, p->bpp);
    put32(head + 34, image_size);
    put32(head + 38, 3780);     /* 96 dpi */
    put32(head + 42, 3780);
    put32(head + 46, p->bpp <= 8 ? p->palcount : 0);
    ok = fwrite(head, 1, sizeof head, f) == sizeof head;
    if (ok && p->bpp <= 8)
        ok = fwrite(p->palette, 4, p->palcount, f) == (size_t)p->palcount;
    for (y = p->height - 1; ok && y >= 0; y--)
        ok = fwrite(p->bits + (size_t)y * p->stride, 1, p->stride, f) == (size_t)p->stride;
    if (fclose(f) != 0)
        ok = 0;
    if (!ok) {
        remove(fname);
        return ERR_WRITE;
    }
    return 0;
}

/* Writes the image's page to the file, in the format its extension names: BMP (".bmp", ".dib",
 * or no extension, the save dialog's default). A BMP file holds one page: the first. Other
 * formats are not written: the result is the file facility's "unknown file format". action
 * (2 = the encoder of the save dialog) does not change this. */
EXPORT int IMG_ImageSaveToFileA(int image, const char *fname, int action)
{
    struct image *m = find(image, KIND_IMAGE, 0);
    const char *base, *dot;
    (void)action;
    if (!m || !fname || !*fname || m->count == 0)
        return ERR_ARG;
    base = strrchr(fname, '/');
    dot = strrchr(base ? base : fname, '.');
    if (dot && strcasecmp(dot, ".bmp") != 0 && strcasecmp(dot, ".dib") != 0)
        return ERR_FILE_FORMAT;
    return write_bmp(m->pages[0], fname);
}

/* ---- the save dialog --------------------------------------------------------------------- */

static char *dup_or_empty(const char *s)
{
    return strdup(s ? s : "");
}

EXPORT int IMG_CreateSaveDialogA(int page, const char *lpszInitialDir, const char *lpszFileName,
                                 int dwFlags, int dwOptions, intptr_t hParentWnd, int *dlg)
{
    struct dialog *d;
    (void)dwFlags;
    (void)dwOptions;
    (void)hParentWnd;
    if (!dlg)
        return ERR_ARG;
    *dlg = 0;
    if (!find(page, KIND_PAGE, 0))
        return ERR_ARG;
    d = calloc(1, sizeof *d);
    if (!d || !(d->initial_dir = dup_or_empty(lpszInitialDir)) || !(d->file_name = dup_or_empty(lpszFileName))) {
        if (d)
            free(d->initial_dir);
        free(d);
        return ERR_MEMORY;
    }
    *dlg = add(KIND_DIALOG, d);
    if (!*dlg) {
        free(d->initial_dir);
        free(d->file_name);
        free(d);
        return ERR_MEMORY;
    }
    return 0;
}

/* Runs the file chooser (zenity, found on PATH) and keeps the chosen path. Cancel gives
 * IMG_ERR_CANCELED; a chooser that cannot run gives "operation not supported". The caller's
 * window waits until the chooser closes. */
EXPORT int IMG_ShowSaveDialog(int dlg, intptr_t hParentWnd)
{
    struct dialog *d = find(dlg, KIND_DIALOG, 0);
    char *argv[12], *filename = NULL, buffer[4096];
    posix_spawn_file_actions_t actions;
    size_t length = 0;
    int fds[2], argc = 0, status = 0, waited;
    pid_t pid;
    ssize_t n;
    (void)hParentWnd;

    if (!d)
        return ERR_ARG;
    argv[argc++] = "zenity";
    argv[argc++] = "--file-selection";
    argv[argc++] = "--save";
    argv[argc++] = "--confirm-overwrite";
    argv[argc++] = "--title=Save Image As";
    argv[argc++] = "--file-filter=Bitmap files (*.bmp, *.dib) | *.bmp *.dib";
    argv[argc++] = "--file-filter=All files | *";
    if (*d->initial_dir || *d->file_name) {
        size_t size = strlen(d->initial_dir) + strlen(d->file_name) + 16;
        filename = malloc(size);
        if (!filename)
            return ERR_MEMORY;
        snprintf(filename, size, "--filename=%s%s%s", d->initial_dir,
                 *d->initial_dir && d->initial_dir[strlen(d->initial_dir) - 1] != '/' ? "/" : "", d->file_name);
        argv[argc++] = filename;
    }
    argv[argc] = NULL;

    if (pipe(fds) != 0) {
        free(filename);
        return ERR_NOT_SUPPORTED;
    }
    posix_spawn_file_actions_init(&actions);
    posix_spawn_file_actions_adddup2(&actions, fds[1], STDOUT_FILENO);
    posix_spawn_file_actions_addclose(&actions, fds[0]);
    posix_spawn_file_actions_addclose(&actions, fds[1]);
    if (posix_spawnp(&pid, "zenity", &actions, NULL, argv, environ) != 0) {
        posix_spawn_file_actions_destroy(&actions);
        close(fds[0]);
        close(fds[1]);
        free(filename);
        return ERR_NOT_SUPPORTED;
    }
    posix_spawn_file_actions_destroy(&actions);
    free(filename);
    close(fds[1]);
    while ((n = read(fds[0], buffer + length, sizeof buffer - 1 - length)) != 0) {
        if (n < 0) {
            if (errno == EINTR)
                continue;
            break;
        }
        length += (size_t)n;
        if (length == sizeof buffer - 1)
            break;
    }
    close(fds[0]);
    buffer[length] = 0;
    while ((waited = waitpid(pid, &status, 0)) < 0 && errno == EINTR)
        ;
    while (length > 0 && (buffer[length - 1] == '\n' || buffer[length - 1] == '\r'))
        buffer[--length] = 0;

    /* (if the runtime reaped the chooser first, its output decides) */
    if (waited == pid && !(WIFEXITED(status) && WEXITSTATUS(status) == 0)) {
        if (WIFEXITED(status) && WEXITSTATUS(status) == 1)
            return IMG_ERR_CANCELED;
        return ERR_NOT_SUPPORTED;
    }
    if (length == 0)
        return IMG_ERR_CANCELED;
    free(d->path);
    d->path = strdup(buffer);
    return d->path ? 0 : ERR_MEMORY;
}

/* With str NULL, *sz receives the length of the chosen path including its terminating zero;
 * otherwise the path (cut to *sz - 1 characters) and a zero are written to str. */
EXPORT int IMG_SD_GetPathNameA(int dlg, char *str, int *sz)
{
    struct dialog *d = find(dlg, KIND_DIALOG, 0);
    int length;
    if (!d || !sz)
        return ERR_ARG;
    if (!d->path) {
        *sz = 0;
        return ERR_ARG;
    }
    length = (int)strlen(d->path);
    if (!str) {
        *sz = length + 1;
        return 0;
    }
    if (*sz < 1)
        return ERR_ARG;
    if (length > *sz - 1)
        length = *sz - 1;
    memcpy(str, d->path, (size_t)length);
    str[length] = 0;
    return 0;
}

EXPORT int IMG_DestroySaveDialog(int dlg)
{
    struct dialog *d = find(dlg, KIND_DIALOG, 1);
    if (!d)
        return ERR_ARG;
    free(d->initial_dir);
    free(d->file_name);
    free(d->path);
    free(d);
    return 0;
}

/* ---- error texts ------------------------------------------------------------------------- */

static int put_text(const char *text, char *buf, int maxlen)
{
    int n;
    if (!buf || maxlen < 1)
        return 0;
    if (!text) {
        buf[0] = 0;
        return 0;
    }
    n = (int)strlen(text);
    if (n > maxlen - 1)
        n = maxlen - 1;
    memcpy(buf, text, (size_t)n);
    buf[n] = 0;
    return n;
}

/* "Error" for a code with the severity bit; 0 (not a code of this library) otherwise. */
EXPORT int IMG_Err_FormatSeverity(int errorcode, char *buf, int maxlen)
{
    return put_text(((unsigned)errorcode & IMG_SEVERITY_ERROR) ? "Error" : NULL, buf, maxlen);
}

EXPORT int IMG_Err_FormatFacility(int errorcode, char *buf, int maxlen)
{
    unsigned facility = ((unsigned)errorcode >> 16) & 0x1FF;
    const char *text = NULL;
    if (facility < sizeof img_facility_texts / sizeof *img_facility_texts)
        text = img_facility_texts[facility];
    return put_text(text, buf, maxlen);
}

EXPORT int IMG_Err_FormatErrorCode(int errorcode, char *buf, int maxlen)
{
    unsigned code = (unsigned)errorcode & 0xFFFF;
    const char *text = NULL;
    if (code < sizeof img_code_texts / sizeof *img_code_texts)
        text = img_code_texts[code];
    return put_text(text, buf, maxlen);
}
