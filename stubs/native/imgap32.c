/* Stand-in (not the real library) for the Windows image processing library IMGAP32.DLL: only the functions
 * the import program calls, on the pictures held in handles.c: picture type and header, resize to a
 * resolution, and conversion to black and white, gray 4/8-bit, colour 4/8/24-bit. Each call leaves its
 * input alone and returns a new picture handle. */
#include "handles.h"
#include <math.h>
#include <string.h>

/* The callers' BITMAPINFOHEADER structure. */
typedef struct {
    int32_t biSize, biWidth, biHeight;
    int16_t biPlanes, biBitCount;
    int32_t biCompression, biSizeImage, biXPelsPerMeter, biYPelsPerMeter, biClrUsed, biClrImportant;
} bmih_t;

#define PPM_PER_DPI 39.3701

/* lType: the colour level (1 black and white ... 6 colour 24-bit, see dib_level). */
EXPORT int NGIMAPDB_CheckImageType(int hdib, int *type)
{
    handle_t *e = h_get(hdib, 0);
    if (!e || !e->dib)
        return ERR_HANDLE;
    if (bad_out(type))
        return ERR_ARG;
    *type = dib_level(e->dib);
    return OK;
}

EXPORT int NGIMAPDB_GetDIBInfo(int hdib, bmih_t *bi)
{
    handle_t *e = h_get(hdib, 0);
    const dib_t *d;
    if (!e || !e->dib)
        return ERR_HANDLE;
    if (bad_out(bi))
        return ERR_ARG;
    d = e->dib;
    memset(bi, 0, sizeof *bi);
    bi->biSize = sizeof *bi;
    bi->biWidth = d->w;
    bi->biHeight = d->h;
    bi->biPlanes = 1;
    bi->biBitCount = (int16_t)d->bpp;
    bi->biSizeImage = (d->w * d->bpp + 31) / 32 * 4 * d->h;
    bi->biXPelsPerMeter = (int32_t)lround(d->xdpi * PPM_PER_DPI);
    bi->biYPelsPerMeter = (int32_t)lround(d->ydpi * PPM_PER_DPI);
    bi->biClrUsed = d->bpp <= 8 ? d->ncol : 0;
    return OK;
}

/* fRsX, fRsY: the resolution (dots per inch) to resize to, as the callers pass it; a picture of unknown
 * resolution keeps its size and takes the new resolution. Nearest-neighbour sampling. */
EXPORT int NGIMAPRS_ResizeDIB(int hdib, float rx, float ry, int type, int *out)
{
    handle_t *e = h_get(hdib, 0);
    const dib_t *s;
    dib_t *d;
    int w, h, x, y;
    (void)type;
    if (!e || !e->dib)
        return ERR_HANDLE;
    if (bad_out(out) || !(rx > 0) || !(ry > 0))
        return ERR_ARG;
    s = e->dib;
    w = s->xdpi > 0 ? (int)lround(s->w * rx / s->xdpi) : s->w;
    h = s->ydpi > 0 ? (int)lround(s->h * ry / s->ydpi) : s->h;
    d = dib_new(w > 0 ? w : 1, h > 0 ? h : 1, s->bpp);
    if (!d)
        return ERR_MEM;
    d->ncol = s->ncol;
    memcpy(d->pal, s->pal, sizeof d->pal);
    d->xdpi = rx;
    d->ydpi = ry;
    for (y = 0; y < d->h; y++) {
        int sy = (int)((y + 0.5) * s->h / d->h);
        for (x = 0; x < d->w; x++) {
            int sx = (int)((x + 0.5) * s->w / d->w);
            if (s->bpp == 24)
                memcpy(d->bits + (size_t)y * d->stride + 3 * x, s->bits + (size_t)sy * s->stride + 3 * sx, 3);
            else
                dib_set_index(d, x, y, dib_index(s, sx, sy));
        }
    }
    return new_dib_handle(d, out);
}

static const rgb_t vga16[16] = {
    {0, 0, 0}, {128, 0, 0}, {0, 128, 0}, {128, 128, 0}, {0, 0, 128}, {128, 0, 128}, {0, 128, 128}, {192, 192, 192},
    {128, 128, 128}, {255, 0, 0}, {0, 255, 0}, {255, 255, 0}, {0, 0, 255}, {255, 0, 255}, {0, 255, 255}, {255, 255, 255}};

enum { TO_BW, TO_GRAY4, TO_GRAY8, TO_COLOR4, TO_COLOR8, TO_COLOR24 };

static int nearest16(const unsigned char *c)
{
    int i, best = 0;
    long bd = -1;
    for (i = 0; i < 16; i++) {
        long dr = c[0] - vga16[i].r, dg = c[1] - vga16[i].g, db = c[2] - vga16[i].b, dd = dr * dr + dg * dg + db * db;
        if (bd < 0 || dd < bd) {
            bd = dd;
            best = i;
        }
    }
    return best;
}

/* Black and white: threshold at mid gray. Gray: 16 or 256 levels. Colour 4-bit: the 16 standard VGA colours.
 * Colour 8-bit: 3 bits red, 3 green, 2 blue. */
static int convert(int hin, int *out, int to)
{
    static const int bpp[] = {1, 4, 8, 4, 8, 24};
    handle_t *e = h_get(hin, 0);
    const dib_t *s;
    dib_t *d;
    int x, y, i;
    if (!e || !e->dib)
        return ERR_HANDLE;
    if (bad_out(out))
        return ERR_ARG;
    s = e->dib;
    d = dib_new(s->w, s->h, bpp[to]);
    if (!d)
        return ERR_MEM;
    d->xdpi = s->xdpi;
    d->ydpi = s->ydpi;
    if (to == TO_BW || to == TO_GRAY4 || to == TO_GRAY8) {
        d->ncol = 1 << d->bpp;
        for (i = 0; i < d->ncol; i++)
            d->pal[i].r = d->pal[i].g = d->pal[i].b = (unsigned char)(i * 255 / (d->ncol - 1));
    } else if (to == TO_COLOR4) {
        d->ncol = 16;
        memcpy(d->pal, vga16, sizeof vga16);
    } else if (to == TO_COLOR8) {
        d->ncol = 256;
        for (i = 0; i < 256; i++)
            d->pal[i] = (rgb_t){(i >> 5) * 255 / 7, ((i >> 2) & 7) * 255 / 7, (i & 3) * 255 / 3};
    }
    for (y = 0; y < s->h; y++)
        for (x = 0; x < s->w; x++) {
            unsigned char c[3];
            int l;
            dib_rgb(s, x, y, c);
            l = (299 * c[0] + 587 * c[1] + 114 * c[2] + 500) / 1000;
            switch (to) {
            case TO_BW: dib_set_index(d, x, y, l >= 128); break;
            case TO_GRAY4: dib_set_index(d, x, y, (l * 15 + 127) / 255); break;
            case TO_GRAY8: dib_set_index(d, x, y, l); break;
            case TO_COLOR4: dib_set_index(d, x, y, nearest16(c)); break;
            case TO_COLOR8:
                dib_set_index(d, x, y, ((c[0] * 7 + 127) / 255) << 5 | ((c[1] * 7 + 127) / 255) << 2 | ((c[2] * 3 + 127) / 255));
                break;
            default: memcpy(d->bits + (size_t)y * d->stride + 3 * x, c, 3);
            }
        }
    return new_dib_handle(d, out);
}

EXPORT int NGIMAPEN_ConvertDIBToBW(int hin, int *out) { return convert(hin, out, TO_BW); }
EXPORT int NGIMAPEP_ConvertDIBToGray4(int hin, int *out) { return convert(hin, out, TO_GRAY4); }
EXPORT int NGIMAPEN_ConvertDIBToGray8(int hin, int *out) { return convert(hin, out, TO_GRAY8); }
EXPORT int NGIMAPEP_AnyToAnnotColor4(int hin, int *out) { return convert(hin, out, TO_COLOR4); }
EXPORT int NGIMAPEP_ConvertAnyToAnnotColor8(int hin, int *out) { return convert(hin, out, TO_COLOR8); }
EXPORT int NGIMAPEN_ConvertDIBToColor24(int hin, int *out) { return convert(hin, out, TO_COLOR24); }
