/* Stand-in (not the real library) for the Windows imaging file library IMGFL32.DLL: only the functions the
 * import program calls. TIFF is read and written with libtiff; BMP, GIF and JPEG are read with stb_image;
 * PCX and DCX (every page) with ImageMagick's MagickWand. Pictures are held in handles.c. */
#include "handles.h"
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <unistd.h>
#include <tiffio.h>
#include <stb_image.h>
#include <wand/MagickWand.h>

/* The callers' TifFileInfo and tagCompInfo structures. */
typedef struct { int32_t OpMode, PageNo; } tiffileinfo_t;
typedef struct { int32_t CompScheme, JPEGFormat, YCbCrSubSample, lQuality, cQuality; } compinfo_t;

#define PPM_PER_DPI 39.3701

__attribute__((constructor)) static void quiet(void) { TIFFSetWarningHandler(NULL); }

/* ---- TIFF pages ---- */

static double dpi_of(TIFF *t, ttag_t tag)
{
    float r = 0;
    uint16_t unit = RESUNIT_INCH;
    if (!TIFFGetField(t, tag, &r) || r <= 0)
        return 0;
    TIFFGetFieldDefaulted(t, TIFFTAG_RESOLUTIONUNIT, &unit);
    return unit == RESUNIT_CENTIMETER ? r * 2.54 : r;
}

static void props_of(TIFF *t, tif6props_t *p)
{
    uint32_t w = 0, h = 0;
    uint16_t bps = 1, spp = 1, comp = 1, photo = 0, sh = 0, sv = 0;
    TIFFGetField(t, TIFFTAG_IMAGEWIDTH, &w);
    TIFFGetField(t, TIFFTAG_IMAGELENGTH, &h);
    TIFFGetFieldDefaulted(t, TIFFTAG_BITSPERSAMPLE, &bps);
    TIFFGetFieldDefaulted(t, TIFFTAG_SAMPLESPERPIXEL, &spp);
    TIFFGetFieldDefaulted(t, TIFFTAG_COMPRESSION, &comp);
    TIFFGetField(t, TIFFTAG_PHOTOMETRIC, &photo);
    memset(p, 0, sizeof *p);
    p->ImageWidth = (int)w;
    p->ImageHeight = (int)h;
    p->XResolutionInches = (int)(dpi_of(t, TIFFTAG_XRESOLUTION) + 0.5);
    p->YResolutionInches = (int)(dpi_of(t, TIFFTAG_YRESOLUTION) + 0.5);
    p->BitCount = bps * spp;
    p->CompressionScheme = comp == COMPRESSION_JPEG ? 6 : comp; /* 6 names JPEG for StoreTif6 */
    p->PhotometricInterpretation = photo;
    if (photo == PHOTOMETRIC_YCBCR && TIFFGetFieldDefaulted(t, TIFFTAG_YCBCRSUBSAMPLING, &sh, &sv))
        p->SamplingRatio = sh;
    p->StripType = TIFFIsTiled(t) ? 1 : 0;
}

static void ramp(dib_t *d, int invert)
{
    int i, n = 1 << d->bpp;
    d->ncol = n;
    for (i = 0; i < n; i++) {
        unsigned char v = (unsigned char)((invert ? n - 1 - i : i) * 255 / (n - 1));
        d->pal[i].r = d->pal[i].g = d->pal[i].b = v;
    }
}

/* Decodes the current page: 1/4/8-bit gray or palette pages keep their depth, everything else becomes 24-bit. */
static dib_t *read_page(TIFF *t)
{
    uint32_t w = 0, h = 0, y, x;
    uint16_t bps = 1, spp = 1, photo = PHOTOMETRIC_MINISWHITE, planar = PLANARCONFIG_CONTIG, comp = 1;
    dib_t *d;
    TIFFGetField(t, TIFFTAG_IMAGEWIDTH, &w);
    TIFFGetField(t, TIFFTAG_IMAGELENGTH, &h);
    TIFFGetFieldDefaulted(t, TIFFTAG_BITSPERSAMPLE, &bps);
    TIFFGetFieldDefaulted(t, TIFFTAG_SAMPLESPERPIXEL, &spp);
    TIFFGetField(t, TIFFTAG_PHOTOMETRIC, &photo);
    TIFFGetFieldDefaulted(t, TIFFTAG_PLANARCONFIG, &planar);
    TIFFGetFieldDefaulted(t, TIFFTAG_COMPRESSION, &comp);
    if (w == 0 || h == 0 || w > 65535 || h > 65535)
        return NULL;
    if (!TIFFIsTiled(t) && planar == PLANARCONFIG_CONTIG && spp == 1 && (bps == 1 || bps == 4 || bps == 8) &&
        (photo == PHOTOMETRIC_MINISBLACK || photo == PHOTOMETRIC_MINISWHITE || photo == PHOTOMETRIC_PALETTE)) {
        d = dib_new((int)w, (int)h, bps);
        if (!d)
            return NULL;
        if (photo == PHOTOMETRIC_PALETTE) {
            uint16_t *r, *g, *b;
            int i;
            if (!TIFFGetField(t, TIFFTAG_COLORMAP, &r, &g, &b)) {
                dib_free(d);
                return NULL;
            }
            d->ncol = 1 << bps;
            for (i = 0; i < d->ncol; i++)
                d->pal[i] = (rgb_t){r[i] >> 8, g[i] >> 8, b[i] >> 8};
        } else {
            ramp(d, photo == PHOTOMETRIC_MINISWHITE);
        }
        for (y = 0; y < h; y++)
            if (TIFFReadScanline(t, d->bits + (size_t)y * d->stride, y, 0) < 0) {
                dib_free(d);
                return NULL;
            }
    } else if (!TIFFIsTiled(t) && planar == PLANARCONFIG_CONTIG && bps == 8 &&
               ((photo == PHOTOMETRIC_RGB && spp >= 3) || (photo == PHOTOMETRIC_YCBCR && comp == COMPRESSION_JPEG && spp == 3))) {
        unsigned char *line = malloc(TIFFScanlineSize(t) + 3 * (size_t)w);
        if (photo == PHOTOMETRIC_YCBCR)
            TIFFSetField(t, TIFFTAG_JPEGCOLORMODE, JPEGCOLORMODE_RGB);
        d = line ? dib_new((int)w, (int)h, 24) : NULL;
        for (y = 0; d && y < h; y++) {
            if (TIFFReadScanline(t, line, y, 0) < 0) {
                dib_free(d);
                d = NULL;
                break;
            }
            for (x = 0; x < w; x++)
                memcpy(d->bits + (size_t)y * d->stride + 3 * x, line + (size_t)x * (photo == PHOTOMETRIC_YCBCR ? 3 : spp), 3);
        }
        free(line);
        if (!d)
            return NULL;
    } else {
        uint32_t *px = malloc(sizeof *px * w * h);
        d = px ? dib_new((int)w, (int)h, 24) : NULL;
        if (!d || !TIFFReadRGBAImageOriented(t, w, h, px, ORIENTATION_TOPLEFT, 0)) {
            free(px);
            dib_free(d);
            return NULL;
        }
        for (y = 0; y < h; y++)
            for (x = 0; x < w; x++) {
                uint32_t v = px[(size_t)y * w + x];
                unsigned char *o = d->bits + (size_t)y * d->stride + 3 * x, a = TIFFGetA(v);
                o[0] = (unsigned char)((TIFFGetR(v) * a + 255 * (255 - a)) / 255);
                o[1] = (unsigned char)((TIFFGetG(v) * a + 255 * (255 - a)) / 255);
                o[2] = (unsigned char)((TIFFGetB(v) * a + 255 * (255 - a)) / 255);
            }
        free(px);
    }
    d->xdpi = dpi_of(t, TIFFTAG_XRESOLUTION);
    d->ydpi = dpi_of(t, TIFFTAG_YRESOLUTION);
    return d;
}

/* 1: gray ramp rising from black, 2: falling from white, 0: any other palette (or 24-bit). */
static int ramp_kind(const dib_t *d)
{
    int i, n = 1 << d->bpp, up = 1, down = 1;
    if (d->bpp == 24 || d->ncol < n)
        return 0;
    for (i = 0; i < n; i++) {
        int v = i * 255 / (n - 1), u = 255 - v;
        if (d->pal[i].r != v || d->pal[i].g != v || d->pal[i].b != v)
            up = 0;
        if (d->pal[i].r != u || d->pal[i].g != u || d->pal[i].b != u)
            down = 0;
    }
    return up ? 1 : down ? 2 : 0;
}

/* Writes d as the next directory of t. scheme is a TIFF compression code as the callers give it
 * (1 none, 2/3/4 CCITT, 5 LZW, 6 JPEG, 32773 PackBits, 8 Deflate); one that does not fit the picture's
 * depth becomes G4 for black and white, LZW otherwise. */
static int write_page(TIFF *t, const dib_t *d, int scheme, int quality, int sub)
{
    int kind = ramp_kind(d), bilevel, y;
    uint16_t photo, comp, spp = d->bpp == 24 ? 3 : 1;
    unsigned char *row;
    photo = d->bpp == 24 ? PHOTOMETRIC_RGB : kind == 1 ? PHOTOMETRIC_MINISBLACK : kind == 2 ? PHOTOMETRIC_MINISWHITE : PHOTOMETRIC_PALETTE;
    bilevel = d->bpp == 1 && photo != PHOTOMETRIC_PALETTE;
    switch (scheme) {
    case 1: comp = COMPRESSION_NONE; break;
    case 2: comp = COMPRESSION_CCITTRLE; break;
    case 3: comp = COMPRESSION_CCITTFAX3; break;
    case 4: comp = COMPRESSION_CCITTFAX4; break;
    case 5: comp = COMPRESSION_LZW; break;
    case 6: case 7: comp = COMPRESSION_JPEG; break;
    case 8: case 32946: comp = COMPRESSION_ADOBE_DEFLATE; break;
    case 32773: comp = COMPRESSION_PACKBITS; break;
    default: comp = 0;
    }
    if ((comp == COMPRESSION_CCITTRLE || comp == COMPRESSION_CCITTFAX3 || comp == COMPRESSION_CCITTFAX4) && !bilevel)
        comp = 0;
    if (comp == COMPRESSION_JPEG && !(d->bpp == 24 || (d->bpp == 8 && photo == PHOTOMETRIC_MINISBLACK)))
        comp = 0;
    if (comp && !TIFFIsCODECConfigured(comp))
        comp = 0;
    if (!comp)
        comp = bilevel ? COMPRESSION_CCITTFAX4 : COMPRESSION_LZW;

    TIFFSetField(t, TIFFTAG_IMAGEWIDTH, (uint32_t)d->w);
    TIFFSetField(t, TIFFTAG_IMAGELENGTH, (uint32_t)d->h);
    TIFFSetField(t, TIFFTAG_BITSPERSAMPLE, (uint16_t)(d->bpp == 24 ? 8 : d->bpp));
    TIFFSetField(t, TIFFTAG_SAMPLESPERPIXEL, spp);
    TIFFSetField(t, TIFFTAG_PLANARCONFIG, PLANARCONFIG_CONTIG);
    TIFFSetField(t, TIFFTAG_ORIENTATION, ORIENTATION_TOPLEFT);
    TIFFSetField(t, TIFFTAG_SUBFILETYPE, FILETYPE_PAGE);
    TIFFSetField(t, TIFFTAG_COMPRESSION, comp);
    if (comp == COMPRESSION_JPEG) {
        TIFFSetField(t, TIFFTAG_JPEGQUALITY, quality >= 1 && quality <= 100 ? quality : 75);
        if (spp == 3) {
            photo = PHOTOMETRIC_YCBCR;
            sub = sub == 1 ? 1 : 2;
            TIFFSetField(t, TIFFTAG_YCBCRSUBSAMPLING, (uint16_t)sub, (uint16_t)sub);
        }
    }
    TIFFSetField(t, TIFFTAG_PHOTOMETRIC, photo);
    if (photo == PHOTOMETRIC_YCBCR)
        TIFFSetField(t, TIFFTAG_JPEGCOLORMODE, JPEGCOLORMODE_RGB);
    if (photo == PHOTOMETRIC_PALETTE) {
        uint16_t cm[3][256];
        int i;
        memset(cm, 0, sizeof cm);
        for (i = 0; i < d->ncol && i < 256; i++) {
            cm[0][i] = d->pal[i].r * 257;
            cm[1][i] = d->pal[i].g * 257;
            cm[2][i] = d->pal[i].b * 257;
        }
        TIFFSetField(t, TIFFTAG_COLORMAP, cm[0], cm[1], cm[2]);
    }
    /* A page whose resolution is unknown gets 72 dpi, what TIFF readers assume when the tag is missing. */
    TIFFSetField(t, TIFFTAG_XRESOLUTION, (float)(d->xdpi > 0 ? d->xdpi : 72.0));
    TIFFSetField(t, TIFFTAG_YRESOLUTION, (float)(d->ydpi > 0 ? d->ydpi : 72.0));
    TIFFSetField(t, TIFFTAG_RESOLUTIONUNIT, RESUNIT_INCH);
    TIFFSetField(t, TIFFTAG_ROWSPERSTRIP, TIFFDefaultStripSize(t, 0));
    row = malloc((size_t)d->stride);
    if (!row)
        return ERR_MEM;
    for (y = 0; y < d->h; y++) {
        memcpy(row, d->bits + (size_t)y * d->stride, (size_t)d->stride);
        if (TIFFWriteScanline(t, row, (uint32_t)y, 0) < 0) {
            free(row);
            return ERR_FILE;
        }
    }
    free(row);
    return TIFFWriteDirectory(t) ? OK : ERR_FILE;
}

static int page_count(const char *path)
{
    TIFF *t = TIFFOpen(path, "r");
    int n;
    if (!t)
        return -1;
    n = TIFFNumberOfDirectories(t);
    TIFFClose(t);
    return n;
}

/* Page 1 starts the file anew; page n > 1 is added after the n - 1 pages the file already holds. */
static int store(const dib_t *d, const char *fname, int pgno, int scheme, int quality, int sub)
{
    char *p = unix_path(fname);
    TIFF *t;
    int r;
    if (!p)
        return ERR_ARG;
    if (pgno < 1 || (pgno > 1 && page_count(p) != pgno - 1)) {
        free(p);
        return ERR_ARG;
    }
    t = TIFFOpen(p, pgno == 1 ? "w" : "a");
    free(p);
    if (!t)
        return ERR_FILE;
    r = write_page(t, d, scheme, quality, sub);
    TIFFClose(t);
    return r;
}

/* Opens the TIFF behind a file handle from CreateFileA at the given page (1-based). */
static TIFF *open_handle(int h, int page)
{
    handle_t *e = h_get(h, H_FILE);
    int fd;
    TIFF *t;
    if (!e || lseek(e->fd, 0, SEEK_SET) < 0 || (fd = dup(e->fd)) < 0)
        return NULL;
    t = TIFFFdOpen(fd, e->path, "r");
    if (!t) {
        close(fd);
        return NULL;
    }
    if (page < 1 || !TIFFSetDirectory(t, (uint16_t)(page - 1))) {
        TIFFClose(t);
        return NULL;
    }
    return t;
}

EXPORT int NGIMFLT6_GetPageCountTif6(const char *fname, int *pgcount)
{
    char *p = unix_path(fname);
    int n;
    if (!p || bad_out(pgcount)) {
        free(p);
        return ERR_ARG;
    }
    if (access(p, R_OK) != 0) {
        free(p);
        return ERR_FILE;
    }
    n = page_count(p);
    free(p);
    if (n < 1)
        return ERR_FORMAT;
    *pgcount = n;
    return OK;
}

/* ImageType: the colour level of the first page (see dib_level in handles.c). */
EXPORT int NGIMFLT6_CheckTif6ForColor(const char *fname, int *type)
{
    char *p = unix_path(fname);
    TIFF *t = p ? TIFFOpen(p, "r") : NULL;
    uint16_t bps = 1, spp = 1, photo = PHOTOMETRIC_MINISWHITE;
    int bits;
    free(p);
    if (!t)
        return ERR_FORMAT;
    if (bad_out(type)) {
        TIFFClose(t);
        return ERR_ARG;
    }
    TIFFGetFieldDefaulted(t, TIFFTAG_BITSPERSAMPLE, &bps);
    TIFFGetFieldDefaulted(t, TIFFTAG_SAMPLESPERPIXEL, &spp);
    TIFFGetField(t, TIFFTAG_PHOTOMETRIC, &photo);
    TIFFClose(t);
    bits = bps * spp;
    if (bits == 1)
        *type = 1;
    else if (photo == PHOTOMETRIC_MINISBLACK || photo == PHOTOMETRIC_MINISWHITE)
        *type = bits <= 4 ? 2 : 4;
    else if (photo == PHOTOMETRIC_PALETTE)
        *type = bits <= 4 ? 3 : 5;
    else
        *type = 6;
    return OK;
}

/* hTif: a file handle from CreateFileA (MemoryFlag 1) or a page handle from RetrievePageTif6. */
EXPORT int NGIMFLT6_GetTif6Properties(int hTif, int memflag, int page, tif6props_t *props)
{
    handle_t *m = h_get(hTif, H_MEMTIF);
    TIFF *t;
    (void)memflag;
    if (bad_out(props))
        return ERR_ARG;
    if (m) {
        *props = m->props;
        return OK;
    }
    if (!h_get(hTif, H_FILE))
        return ERR_HANDLE;
    t = open_handle(hTif, page);
    if (!t)
        return ERR_FORMAT;
    props_of(t, props);
    TIFFClose(t);
    return OK;
}

/* Reads page PageNo of the TIFF behind a CreateFileA handle into memory; *lhTif gets a page handle. */
EXPORT int NGIMFLT6_RetrievePageTif6(int hFile, int page, int *lhTif)
{
    TIFF *t;
    dib_t *d;
    tif6props_t pr;
    int h;
    if (bad_out(lhTif))
        return ERR_ARG;
    if (!h_get(hFile, H_FILE))
        return ERR_HANDLE;
    t = open_handle(hFile, page);
    if (!t)
        return ERR_FORMAT;
    props_of(t, &pr);
    d = read_page(t);
    TIFFClose(t);
    if (!d)
        return ERR_FORMAT;
    h = h_new(H_MEMTIF);
    if (!h) {
        dib_free(d);
        return ERR_MEM;
    }
    h_get(h, H_MEMTIF)->dib = d;
    h_get(h, H_MEMTIF)->props = pr;
    *lhTif = h;
    return OK;
}

EXPORT int NGIMFLT6_MemTif6ToDIB(int hMemTif, int *hdib)
{
    handle_t *m = h_get(hMemTif, H_MEMTIF);
    if (!m)
        return ERR_HANDLE;
    if (bad_out(hdib))
        return ERR_ARG;
    return new_dib_handle(dib_copy(m->dib), hdib);
}

EXPORT int NGIMFLT6_StoreTif6(int hdib, const char *fname, int pgno, int striptile, const compinfo_t *ci)
{
    handle_t *e = h_get(hdib, 0);
    (void)striptile; /* always strips */
    if (!e || !e->dib)
        return ERR_HANDLE;
    return store(e->dib, fname, pgno, ci ? ci->CompScheme : 0, ci ? ci->lQuality : 0, ci ? ci->YCbCrSubSample : 2);
}

/* ---- BMP, GIF, JPEG through stb_image ---- */

static unsigned char *slurp(const char *fname, int *len)
{
    char *p = unix_path(fname);
    FILE *f = p ? fopen(p, "rb") : NULL;
    unsigned char *buf = NULL;
    long n;
    free(p);
    if (!f)
        return NULL;
    if (fseek(f, 0, SEEK_END) == 0 && (n = ftell(f)) > 0 && n < 0x7fffffff && fseek(f, 0, SEEK_SET) == 0 &&
        (buf = malloc((size_t)n)) && fread(buf, 1, (size_t)n, f) == (size_t)n) {
        *len = (int)n;
    } else {
        free(buf);
        buf = NULL;
    }
    fclose(f);
    return buf;
}

static int lum(const unsigned char *c) { return (299 * c[0] + 587 * c[1] + 114 * c[2] + 500) / 1000; }

/* Builds a picture from n-channel pixels (1 gray, 2 gray+alpha, 3 RGB, 4 RGBA; alpha over white). With
 * palette set and at most 256 colours it keeps 1, 4 or 8 bits with the colours sorted dark to light. */
static dib_t *from_pixels(const unsigned char *px, int w, int h, int n, int palette)
{
    size_t i, np = (size_t)w * h;
    unsigned char *rgb = malloc(np * 3);
    rgb_t pal[256];
    int ncol = 0, x, y, bpp;
    dib_t *d;
    if (!rgb)
        return NULL;
    for (i = 0; i < np; i++) {
        const unsigned char *s = px + i * n;
        int a = (n == 2 || n == 4) ? s[n - 1] : 255, k;
        for (k = 0; k < 3; k++) {
            int v = n <= 2 ? s[0] : s[k];
            rgb[i * 3 + k] = (unsigned char)((v * a + 255 * (255 - a)) / 255);
        }
    }
    if (palette || n <= 2) {
        for (i = 0; i < np && ncol <= 256; i++) {
            int k;
            for (k = 0; k < ncol; k++)
                if (pal[k].r == rgb[i * 3] && pal[k].g == rgb[i * 3 + 1] && pal[k].b == rgb[i * 3 + 2])
                    break;
            if (k == ncol && ncol++ < 256)
                pal[k] = (rgb_t){rgb[i * 3], rgb[i * 3 + 1], rgb[i * 3 + 2]};
        }
        if (n <= 2 && ncol > 2) { /* gray: the full ramp */
            ncol = 256;
            for (x = 0; x < 256; x++)
                pal[x] = (rgb_t){x, x, x};
        }
    }
    if (!(palette || n <= 2) || ncol > 256) {
        d = dib_new(w, h, 24);
        if (d)
            memcpy(d->bits, rgb, np * 3);
        free(rgb);
        return d;
    }
    for (x = 1; x < ncol; x++) { /* sort dark to light */
        rgb_t c = pal[x];
        unsigned char cc[3] = {c.r, c.g, c.b};
        for (y = x; y > 0; y--) {
            unsigned char pc[3] = {pal[y - 1].r, pal[y - 1].g, pal[y - 1].b};
            if (lum(pc) <= lum(cc))
                break;
            pal[y] = pal[y - 1];
        }
        pal[y] = c;
    }
    bpp = ncol <= 2 ? 1 : ncol <= 16 ? 4 : 8;
    d = dib_new(w, h, bpp);
    if (d) {
        int last = 0;
        d->ncol = ncol;
        memcpy(d->pal, pal, sizeof pal);
        for (y = 0; y < h; y++)
            for (x = 0; x < w; x++) {
                const unsigned char *c = rgb + ((size_t)y * w + x) * 3;
                if (!(pal[last].r == c[0] && pal[last].g == c[1] && pal[last].b == c[2]))
                    for (last = 0; last < ncol - 1; last++)
                        if (pal[last].r == c[0] && pal[last].g == c[1] && pal[last].b == c[2])
                            break;
                dib_set_index(d, x, y, last);
            }
    }
    free(rgb);
    return d;
}

static int u16be(const unsigned char *b) { return b[0] << 8 | b[1]; }
static int32_t s32le(const unsigned char *b) { return (int32_t)(b[0] | b[1] << 8 | b[2] << 16 | (uint32_t)b[3] << 24); }

static int load(const char *fname, int *hdib, const char *magic, int mlen, int frame)
{
    int len = 0, w, h, n, z = 1, pal = 0;
    double xdpi = 0, ydpi = 0;
    unsigned char *buf, *px;
    dib_t *d;
    if (bad_out(hdib))
        return ERR_ARG;
    *hdib = 0;
    buf = slurp(fname, &len);
    if (!buf)
        return ERR_FILE;
    if (len < 30 || memcmp(buf, magic, (size_t)mlen) != 0) {
        free(buf);
        return ERR_FORMAT;
    }
    if (magic[0] == 'G') { /* GIF: all frames, 4 channels */
        int *delays = NULL;
        px = stbi_load_gif_from_memory(buf, len, &delays, &w, &h, &z, &n, 4);
        stbi_image_free(delays);
        n = 4;
        pal = 1;
        if (px && (frame < 1 || frame > z)) {
            stbi_image_free(px);
            free(buf);
            return ERR_ARG;
        }
    } else {
        px = stbi_load_from_memory(buf, len, &w, &h, &n, 0);
        frame = 1;
        if (magic[0] == 'B') { /* BMP: palette when 8 bits or fewer; resolution from the header */
            pal = (buf[28] | buf[29] << 8) <= 8;
            if (len >= 46 && s32le(buf + 14) >= 40) {
                xdpi = s32le(buf + 38) / PPM_PER_DPI;
                ydpi = s32le(buf + 42) / PPM_PER_DPI;
            }
        } else if (len >= 18 && u16be(buf + 2) == 0xFFE0 && memcmp(buf + 6, "JFIF", 5) == 0 && buf[13]) {
            double k = buf[13] == 1 ? 1 : 2.54; /* JFIF density in dots per inch or per cm */
            xdpi = u16be(buf + 14) * k;
            ydpi = u16be(buf + 16) * k;
        }
    }
    free(buf);
    if (!px)
        return ERR_FORMAT;
    d = from_pixels(px + (size_t)(frame - 1) * w * h * n, w, h, n, pal);
    stbi_image_free(px);
    if (d) {
        d->xdpi = xdpi > 0 ? xdpi : 0;
        d->ydpi = ydpi > 0 ? ydpi : 0;
    }
    return new_dib_handle(d, hdib);
}

EXPORT int NGIMFLBM_LoadDIB(const char *fname, int *hdib) { return load(fname, hdib, "BM", 2, 1); }

EXPORT int NGIMFLGF_LoadGifIntoDIBEx(const char *fname, int frame, int *hdib) { return load(fname, hdib, "GIF8", 4, frame); }

EXPORT int NGIMFLJF_LoadJFIFIntoDIB(const char *fname, int scan, int *hdib)
{
    (void)scan;
    return load(fname, hdib, "\xFF\xD8\xFF", 3, 1);
}

/* Stores the JPEG as page PageNo of the TIFF, JPEG-compressed (it is decoded and encoded again). */
EXPORT int NGIMFLT6_InsertJpegIntoTif6(const char *jpeg, const tiffileinfo_t *info, const char *tif)
{
    int h = 0, r = NGIMFLJF_LoadJFIFIntoDIB(jpeg, 1, &h);
    if (r != OK)
        return r;
    r = store(h_get(h, H_DIB)->dib, tif, info ? info->PageNo : 1, 6, 0, 2);
    h_free(h);
    return r;
}

/* FileType: 1 TIF, 2 BMP, 3 GIF, 4 JPG, 6 PCX, 7 DCX, from the file's first bytes. */
EXPORT int NGIMFLGL_GetFileFormat(const char *fname, int *type)
{
    char *p = unix_path(fname);
    FILE *f = p ? fopen(p, "rb") : NULL;
    unsigned char b[4] = {0};
    size_t n;
    free(p);
    if (bad_out(type)) {
        if (f)
            fclose(f);
        return ERR_ARG;
    }
    *type = 0;
    if (!f)
        return ERR_FILE;
    n = fread(b, 1, 4, f);
    fclose(f);
    if (n == 4 && (!memcmp(b, "II*\0", 4) || !memcmp(b, "MM\0*", 4)))
        *type = 1;
    else if (n >= 2 && b[0] == 'B' && b[1] == 'M')
        *type = 2;
    else if (n == 4 && !memcmp(b, "GIF8", 4))
        *type = 3;
    else if (n >= 3 && b[0] == 0xFF && b[1] == 0xD8 && b[2] == 0xFF)
        *type = 4;
    else if (n == 4 && s32le(b) == 987654321)
        *type = 7;
    else if (n >= 3 && b[0] == 0x0A && b[1] <= 5 && b[2] == 1)
        *type = 6;
    return *type ? OK : ERR_FORMAT;
}

/* ---- PCX and DCX through ImageMagick's MagickWand ---- */

/* The callers' TDCXCompInfo structure: a compression scheme for each depth, as tagCompInfo's CompScheme. */
typedef struct { int32_t Flag, Bilevel, BitCount4, BitCount8, BitCount24, JPEGFormat, YCbCrSubSample, LQuality, CQuality; } dcxcompinfo_t;

/* Reads every page of fname with ImageMagick's coder (PCX or DCX) alone, so a file of another format fails. */
static int read_pcx(const char *fname, const char *coder, MagickWand **out)
{
    char *p = unix_path(fname), *spec = NULL;
    MagickWand *w;
    int r = ERR_FORMAT;
    if (!p || access(p, R_OK) != 0 || !(spec = malloc(strlen(coder) + strlen(p) + 2))) {
        free(p);
        return ERR_FILE;
    }
    sprintf(spec, "%s:%s", coder, p);
    if (!IsMagickWandInstantiated())
        MagickWandGenesis();
    w = NewMagickWand();
    if (MagickReadImage(w, spec) && MagickGetNumberImages(w) > 0) {
        *out = w;
        r = OK;
    } else
        DestroyMagickWand(w);
    free(spec);
    free(p);
    return r;
}

/* The wand's current page as a picture (1, 4 or 8 bits with a palette when it has at most 256 colours), with its resolution. */
static dib_t *page_dib(MagickWand *w)
{
    size_t cw = MagickGetImageWidth(w), ch = MagickGetImageHeight(w);
    unsigned char *px = malloc(cw * ch * 3);
    double x = 0, y = 0, k = MagickGetImageUnits(w) == PixelsPerCentimeterResolution ? 2.54 : 1;
    dib_t *d = NULL;
    if (px && MagickExportImagePixels(w, 0, 0, cw, ch, "RGB", CharPixel, px))
        d = from_pixels(px, (int)cw, (int)ch, 3, 1);
    free(px);
    if (d && MagickGetImageResolution(w, &x, &y)) {
        d->xdpi = x > 0 ? x * k : 0;
        d->ydpi = y > 0 ? y * k : 0;
    }
    return d;
}

EXPORT int NGIMFLDX_PcxNameToDIB(const char *fname, int *hdib)
{
    MagickWand *w;
    int r;
    if (bad_out(hdib))
        return ERR_ARG;
    *hdib = 0;
    r = read_pcx(fname, "PCX", &w);
    if (r != OK)
        return r;
    r = new_dib_handle(page_dib(w), hdib);
    DestroyMagickWand(w);
    return r;
}

/* Writes every page of the DCX as a page of the TIFF, each with the scheme ci gives for its depth. */
EXPORT int NGIMFLDX_DcxToTif6(const char *dcx, const char *tif, int striptile, const dcxcompinfo_t *ci)
{
    MagickWand *w;
    size_t i, n;
    int r, scheme;
    dib_t *d;
    (void)striptile; /* always strips */
    if (!tif)
        return ERR_ARG;
    r = read_pcx(dcx, "DCX", &w);
    if (r != OK)
        return r;
    n = MagickGetNumberImages(w);
    for (i = 0; i < n && r == OK; i++) {
        MagickSetIteratorIndex(w, (ssize_t)i);
        d = page_dib(w);
        if (!d) {
            r = ERR_MEM;
            break;
        }
        scheme = !ci ? 0 : d->bpp == 1 ? ci->Bilevel : d->bpp == 4 ? ci->BitCount4 : d->bpp == 8 ? ci->BitCount8 : ci->BitCount24;
        r = store(d, tif, (int)i + 1, scheme, ci ? ci->LQuality : 0, ci ? ci->YCbCrSubSample : 2);
        dib_free(d);
    }
    DestroyMagickWand(w);
    return r;
}
