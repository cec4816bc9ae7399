/*
 * Stand-in for the ixclib30 imaging library's C API (not on this machine): its error codes.
 * Layout: severity (bit 31) | facility (bits 16-24) | code (bits 0-15).
 * The facilities and codes 1..9 are the same numbers as class AxErrors in
 * stubs/AxImages/PageData.cs (the component stand-in sets them as LastError); keep the two tables
 * matching. Code 10 (canceled) is this library's own: its save dialog returns it on Cancel.
 */
#ifndef IXCLIB30_ERRORS_H
#define IXCLIB30_ERRORS_H

#define IMG_SEVERITY_ERROR 0x80000000u

/* Facilities */
#define IMG_FACILITY_IMAGING 1
#define IMG_FACILITY_FILE 2
#define IMG_FACILITY_CLIPBOARD 3

/* Codes */
#define IMG_CODE_INVALID_ARGUMENT 1
#define IMG_CODE_BAD_PAGE_FORMAT 2
#define IMG_CODE_FILE_NOT_FOUND 3
#define IMG_CODE_UNKNOWN_FILE_FORMAT 4
#define IMG_CODE_WRITE_FAILED 5
#define IMG_CODE_CLIPBOARD_EMPTY 6
#define IMG_CODE_INDEX_OUT_OF_RANGE 7
#define IMG_CODE_NOT_SUPPORTED 8
#define IMG_CODE_OUT_OF_MEMORY 9
#define IMG_CODE_CANCELED 10

#define IMG_MAKE_ERROR(facility, code) \
    ((int)(IMG_SEVERITY_ERROR | (((unsigned)(facility) & 0x1FFu) << 16) | ((unsigned)(code) & 0xFFFFu)))

/* The save dialog's result when the user cancels it. */
#define IMG_ERR_CANCELED IMG_MAKE_ERROR(IMG_FACILITY_IMAGING, IMG_CODE_CANCELED)

static const char *const img_facility_texts[] = {
    [IMG_FACILITY_IMAGING] = "Imaging",
    [IMG_FACILITY_FILE] = "File",
    [IMG_FACILITY_CLIPBOARD] = "Clipboard",
};

static const char *const img_code_texts[] = {
    [IMG_CODE_INVALID_ARGUMENT] = "Invalid argument",
    [IMG_CODE_BAD_PAGE_FORMAT] = "The page format is not supported",
    [IMG_CODE_FILE_NOT_FOUND] = "File not found",
    [IMG_CODE_UNKNOWN_FILE_FORMAT] = "Unknown file format",
    [IMG_CODE_WRITE_FAILED] = "Can't write the file",
    [IMG_CODE_CLIPBOARD_EMPTY] = "The clipboard holds no image",
    [IMG_CODE_INDEX_OUT_OF_RANGE] = "Index out of range",
    [IMG_CODE_NOT_SUPPORTED] = "Operation not supported",
    [IMG_CODE_OUT_OF_MEMORY] = "Out of memory",
    [IMG_CODE_CANCELED] = "Canceled by the user",
};

#endif
