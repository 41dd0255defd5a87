/* Part of the stand-ins (not the real libraries) for the Windows DLLs IMGFL32, IMGAP32 and kernel32:
 * the shared handle table, the in-memory picture (DIB) and the path mapping. See handles.h. */
#include "handles.h"
#include <stdlib.h>
#include <string.h>
#include <unistd.h>

static handle_t *tab;
static int ntab;

int h_new(int kind)
{
    int i;
    for (i = 1; i < ntab && tab[i].kind; i++)
        ;
    if (i >= ntab) {
        int n = ntab ? ntab * 2 : 64;
        handle_t *t = realloc(tab, n * sizeof *t);
        if (!t)
            return 0;
        memset(t + ntab, 0, (n - ntab) * sizeof *t);
        tab = t;
        i = ntab ? ntab : 1;
        ntab = n;
    }
    memset(&tab[i], 0, sizeof tab[i]);
    tab[i].kind = kind;
    tab[i].fd = -1;
    return i;
}

handle_t *h_get(int h, int kind)
{
    if (h <= 0 || h >= ntab || !tab[h].kind || (kind && tab[h].kind != kind))
        return NULL;
    return &tab[h];
}

void h_free(int h)
{
    handle_t *e = h_get(h, 0);
    if (!e)
        return;
    if (e->fd >= 0)
        close(e->fd);
    free(e->path);
    dib_free(e->dib);
    memset(e, 0, sizeof *e);
}

dib_t *dib_new(int w, int h, int bpp)
{
    dib_t *d;
    if (w <= 0 || h <= 0)
        return NULL;
    d = calloc(1, sizeof *d);
    if (!d)
        return NULL;
    d->w = w;
    d->h = h;
    d->bpp = bpp;
    d->stride = (w * bpp + 7) / 8;
    d->bits = calloc((size_t)d->stride, (size_t)h);
    if (!d->bits) {
        free(d);
        return NULL;
    }
    return d;
}

dib_t *dib_copy(const dib_t *s)
{
    dib_t *d = dib_new(s->w, s->h, s->bpp);
    unsigned char *bits;
    if (!d)
        return NULL;
    bits = d->bits;
    *d = *s;
    d->bits = bits;
    memcpy(bits, s->bits, (size_t)s->stride * s->h);
    return d;
}

void dib_free(dib_t *d)
{
    if (d) {
        free(d->bits);
        free(d);
    }
}

int dib_index(const dib_t *d, int x, int y)
{
    const unsigned char *row = d->bits + (size_t)y * d->stride;
    switch (d->bpp) {
    case 1: return (row[x >> 3] >> (7 - (x & 7))) & 1;
    case 4: return (row[x >> 1] >> ((x & 1) ? 0 : 4)) & 15;
    default: return row[x];
    }
}

void dib_set_index(dib_t *d, int x, int y, int v)
{
    unsigned char *row = d->bits + (size_t)y * d->stride;
    switch (d->bpp) {
    case 1:
        if (v)
            row[x >> 3] |= 0x80 >> (x & 7);
        else
            row[x >> 3] &= ~(0x80 >> (x & 7));
        break;
    case 4:
        if (x & 1)
            row[x >> 1] = (row[x >> 1] & 0xF0) | (v & 15);
        else
            row[x >> 1] = (row[x >> 1] & 0x0F) | ((v & 15) << 4);
        break;
    default:
        row[x] = (unsigned char)v;
    }
}

void dib_rgb(const dib_t *d, int x, int y, unsigned char *rgb)
{
    if (d->bpp == 24) {
        memcpy(rgb, d->bits + (size_t)y * d->stride + 3 * x, 3);
    } else {
        rgb_t c = d->pal[dib_index(d, x, y)];
        rgb[0] = c.r;
        rgb[1] = c.g;
        rgb[2] = c.b;
    }
}

int dib_is_gray(const dib_t *d)
{
    int i;
    if (d->bpp == 24)
        return 0;
    for (i = 0; i < d->ncol; i++)
        if (d->pal[i].r != d->pal[i].g || d->pal[i].g != d->pal[i].b)
            return 0;
    return 1;
}

/* Colour level as the callers rank it: 1 black-and-white, 2 gray 4-bit, 3 colour 4-bit,
 * 4 gray 8-bit, 5 colour 8-bit, 6 colour 24-bit. */
int dib_level(const dib_t *d)
{
    if (d->bpp == 1)
        return 1;
    if (d->bpp == 24)
        return 6;
    if (d->bpp <= 4)
        return dib_is_gray(d) ? 2 : 3;
    return dib_is_gray(d) ? 4 : 5;
}

int new_dib_handle(dib_t *d, int *out)
{
    int h;
    if (!d)
        return ERR_MEM;
    h = h_new(H_DIB);
    if (!h) {
        dib_free(d);
        return ERR_MEM;
    }
    h_get(h, H_DIB)->dib = d;
    *out = h;
    return OK;
}

char *unix_path(const char *p)
{
    char *s, *c;
    if (!p || !*p)
        return NULL;
    s = strdup(p);
    for (c = s; s && *c; c++)
        if (*c == '\\')
            *c = '/';
    return s;
}

/* An output argument that is no address (for example an Integer passed by value). */
int bad_out(const void *p)
{
    return (uintptr_t)p < 65536;
}
