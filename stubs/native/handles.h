/* Part of the stand-ins (not the real libraries) for the Windows DLLs IMGFL32, IMGAP32 and kernel32:
 * the table of small integer handles they share (the callers keep handles in 32-bit Integers), the
 * in-memory picture (DIB) a handle holds, and the mapping of "\" paths to "/". */
#ifndef HANDLES_H
#define HANDLES_H

#include <stdint.h>

#define EXPORT __attribute__((visibility("default")))

/* Return codes: 1 is success, as the callers expect; failures are negative. */
#define OK 1
#define ERR_FILE (-1)    /* file missing, unreadable or unwritable */
#define ERR_FORMAT (-2)  /* not the expected format, or one this stand-in has no reader for */
#define ERR_HANDLE (-3)  /* not a live handle of the right kind */
#define ERR_ARG (-4)     /* bad argument (page number, size, missing output) */
#define ERR_MEM (-5)

typedef struct { unsigned char r, g, b; } rgb_t;

/* A picture: rows top-down, packed (1 and 4 bits most significant first), 1/4/8 bits index pal, 24 bits RGB. */
typedef struct {
    int w, h, bpp, stride;
    int ncol;
    rgb_t pal[256];
    double xdpi, ydpi; /* dots per inch, 0 when unknown */
    unsigned char *bits;
} dib_t;

/* Properties of a TIFF page, laid out as the callers' Tif6Properties structure. */
typedef struct {
    int32_t ImageWidth, ImageHeight, XResolutionInches, YResolutionInches, BitCount,
        CompressionScheme, PhotometricInterpretation, SamplingRatio, StripType;
} tif6props_t;

enum { H_FILE = 1, H_DIB, H_MEMTIF };

typedef struct {
    int kind;
    int fd;            /* H_FILE */
    char *path;        /* H_FILE */
    dib_t *dib;        /* H_DIB, H_MEMTIF */
    tif6props_t props; /* H_MEMTIF: the page's properties */
    int locks;
} handle_t;

int h_new(int kind);
handle_t *h_get(int h, int kind); /* kind 0: any kind */
void h_free(int h);

dib_t *dib_new(int w, int h, int bpp);
dib_t *dib_copy(const dib_t *d);
void dib_free(dib_t *d);
int dib_index(const dib_t *d, int x, int y);
void dib_set_index(dib_t *d, int x, int y, int v);
void dib_rgb(const dib_t *d, int x, int y, unsigned char *rgb);
int dib_is_gray(const dib_t *d);
int dib_level(const dib_t *d);
int new_dib_handle(dib_t *d, int *out);

char *unix_path(const char *p);
int bad_out(const void *p);

#endif
