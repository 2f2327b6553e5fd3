/*
 * Stand-in for LandatorImageLib.dll, the native image library behind JalroNex.Wrapper (part 020),
 * which the image viewer (021) uses. Built by 020's build as a Linux shared object and placed in
 * bin/ as "LandatorImageLib.dll", the name the DllImport asks for (Mono loads it from there).
 *
 * Exports: the 27 Cdecl functions that 020 declares. Strings (CharSet.Unicode) arrive as UTF-16.
 * A document is a list of pages; each page is a TIFF file in a unique temporary folder plus its
 * committed rotation (degrees, positive = counter-clockwise). Images are handed over in named
 * POSIX shared memory (shm_open(name), the /dev/shm/<name> objects that 020's modSharedMemAccess
 * maps): rows top-down, each row padded to 4 bytes, 24 bpp B,G,R (all images this library
 * delivers) or 8 bpp grey (accepted by InsertImageFromSharedMem). The size of the shared memory
 * object bounds every write; the iMaxSharedMemSize arguments are not used (the viewer passes the
 * row stride there).
 *
 * Files: TIFF (LZW, JPEG, CCITT G4 for black/white pages), JPEG (one file per page) and PDF
 * (page images embedded, DCT or Flate) through Debian's libtiff, libjpeg and zlib. "pdfplus"
 * (PDF with OCR text) is written as a plain PDF: there is no OCR engine here. Print has no
 * printer to go to: it writes the pages as a PDF into <TEMP>/LandatorImageLib_print/.
 * The page clipboard is the file <TEMP>/LandatorImageLib_clipboard.tif, shared by all instances.
 * <TEMP> is $TEMP, else $TMPDIR, else /tmp. Pages without a resolution count as 300 dpi.
 * Return values: 0 (or a count) on success, -1 for a bad argument or failure, -2 for a shared
 * memory object that is missing or too small.
 */
#define _GNU_SOURCE
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <stdint.h>
#include <math.h>
#include <time.h>
#include <limits.h>
#include <fcntl.h>
#include <unistd.h>
#include <dirent.h>
#include <sys/mman.h>
#include <sys/stat.h>
#include <tiffio.h>
#include <jpeglib.h>
#include <zlib.h>

#define EXPORT __attribute__((visibility("default")))

typedef struct { int w, h, ch; unsigned dpi; unsigned char *px; } img_t;  /* tight rows, B,G,R or grey */

typedef struct {
    char path[PATH_MAX];
    int w, h, ch, bilevel;
    unsigned dpi;
    double rot;
    unsigned version;
    unsigned char *thumb;               /* thumb_size x thumb_size, B,G,R, tight rows */
    unsigned thumb_size;
} page_t;

typedef struct {
    char tmp[PATH_MAX];
    page_t **pages;
    int n, cap, seq;
    unsigned thumb_size, medium_size;
    page_t *orig_page; unsigned orig_version; img_t orig;             /* decoded page file */
    page_t *out_page; unsigned out_version; int out_kind; double out_param; img_t out; /* last rendering */
} lib_t;

enum { K_FULL = 1, K_MEDIUM, K_ROTMEDIUM, K_RESIZED };

/* ---------- helpers ---------- */

static void img_free(img_t *im) { free(im->px); memset(im, 0, sizeof *im); }

static int img_alloc(img_t *im, int w, int h, int ch, unsigned dpi)
{
    im->w = w; im->h = h; im->ch = ch; im->dpi = dpi;
    im->px = malloc((size_t)w * h * ch + 1);
    return im->px ? 0 : -1;
}

static int stride_of(int w, int ch) { return (w * ch + 3) & ~3; }

static char *utf8(const uint16_t *s)
{
    size_t n = 0, o = 0;
    if (!s) return strdup("");
    while (s[n]) n++;
    char *r = malloc(n * 3 + 1);
    for (size_t i = 0; i < n; i++) {
        uint32_t c = s[i];
        if (c >= 0xD800 && c < 0xDC00 && i + 1 < n && s[i + 1] >= 0xDC00 && s[i + 1] < 0xE000)
            c = 0x10000 + ((c - 0xD800) << 10) + (s[++i] - 0xDC00);
        if (c < 0x80) r[o++] = (char)c;
        else if (c < 0x800) { r[o++] = 0xC0 | (c >> 6); r[o++] = 0x80 | (c & 0x3F); }
        else if (c < 0x10000) { r[o++] = 0xE0 | (c >> 12); r[o++] = 0x80 | ((c >> 6) & 0x3F); r[o++] = 0x80 | (c & 0x3F); }
        else { r[o++] = 0xF0 | (c >> 18); r[o++] = 0x80 | ((c >> 12) & 0x3F); r[o++] = 0x80 | ((c >> 6) & 0x3F); r[o++] = 0x80 | (c & 0x3F); }
    }
    r[o] = 0;
    return r;
}

static void to_utf16(const char *s, uint16_t *out, unsigned max)
{
    unsigned o = 0;
    const unsigned char *p = (const unsigned char *)s;
    while (*p && o + 2 < max) {
        uint32_t c = *p++;
        if (c >= 0xF0) { c = ((c & 7) << 18) | ((p[0] & 0x3F) << 12) | ((p[1] & 0x3F) << 6) | (p[2] & 0x3F); p += 3; }
        else if (c >= 0xE0) { c = ((c & 15) << 12) | ((p[0] & 0x3F) << 6) | (p[1] & 0x3F); p += 2; }
        else if (c >= 0xC0) { c = ((c & 31) << 6) | (p[0] & 0x3F); p += 1; }
        if (c >= 0x10000) { c -= 0x10000; out[o++] = 0xD800 + (c >> 10); out[o++] = 0xDC00 + (c & 0x3FF); }
        else out[o++] = (uint16_t)c;
    }
    if (max) out[o] = 0;
}

static const char *temp_base(void)
{
    const char *t = getenv("TEMP");
    if (!t || !*t) t = getenv("TMPDIR");
    if (!t || !*t) t = "/tmp";
    mkdir(t, 0777);
    return t;
}

static page_t *page_at(lib_t *L, long i) { return (L && i >= 0 && i < L->n) ? L->pages[i] : NULL; }

/* ---------- image operations ---------- */

/* Box-filter scaling to w x h (each output pixel averages its source area). */
static int img_scale(const img_t *s, int w, int h, img_t *d)
{
    if (w < 1) w = 1;
    if (h < 1) h = 1;
    if (img_alloc(d, w, h, s->ch, s->dpi)) return -1;
    for (int y = 0; y < h; y++) {
        int y0 = (int)((long long)y * s->h / h), y1 = (int)((long long)(y + 1) * s->h / h);
        if (y1 <= y0) y1 = y0 + 1;
        for (int x = 0; x < w; x++) {
            int x0 = (int)((long long)x * s->w / w), x1 = (int)((long long)(x + 1) * s->w / w);
            if (x1 <= x0) x1 = x0 + 1;
            for (int c = 0; c < s->ch; c++) {
                unsigned long sum = 0;
                for (int yy = y0; yy < y1; yy++)
                    for (int xx = x0; xx < x1; xx++) sum += s->px[((size_t)yy * s->w + xx) * s->ch + c];
                d->px[((size_t)y * w + x) * s->ch + c] = (unsigned char)(sum / ((unsigned long)(y1 - y0) * (x1 - x0)));
            }
        }
    }
    return 0;
}

/* Scales to fit inside box x box (never enlarges). */
static int img_fit(const img_t *s, unsigned box, img_t *d)
{
    double f = box / (double)(s->w > s->h ? s->w : s->h);
    if (f > 1) f = 1;
    return img_scale(s, (int)lround(s->w * f), (int)lround(s->h * f), d);
}

/* Rotates counter-clockwise by deg onto a canvas that holds the whole page; the corners are white. */
static int img_rotate(const img_t *s, double deg, img_t *d)
{
    double a = fmod(deg, 360.0) * M_PI / 180.0, c = cos(a), sn = sin(a);
    if (fabs(c) < 1e-9) c = 0;
    if (fabs(sn) < 1e-9) sn = 0;
    int w = (int)ceil(fabs(s->w * c) + fabs(s->h * sn) - 1e-6), h = (int)ceil(fabs(s->w * sn) + fabs(s->h * c) - 1e-6);
    if (img_alloc(d, w, h, s->ch, s->dpi)) return -1;
    double cx = (s->w - 1) / 2.0, cy = (s->h - 1) / 2.0, dcx = (w - 1) / 2.0, dcy = (h - 1) / 2.0;
    for (int y = 0; y < h; y++)
        for (int x = 0; x < w; x++) {
            double dx = x - dcx, dy = y - dcy;
            long sx = lround(cx + dx * c - dy * sn), sy = lround(cy + dx * sn + dy * c);
            unsigned char *o = d->px + ((size_t)y * w + x) * s->ch;
            if (sx < 0 || sy < 0 || sx >= s->w || sy >= s->h) memset(o, 255, s->ch);
            else memcpy(o, s->px + ((size_t)sy * s->w + sx) * s->ch, s->ch);
        }
    return 0;
}

/* ---------- TIFF files ---------- */

static void quiet(const char *m, const char *f, va_list ap) { (void)m; (void)f; (void)ap; }

/* Reads the current directory of an open TIFF into im (grey for 1-sample images, else B,G,R). */
static int tiff_read_page(TIFF *t, img_t *im, int *bilevel)
{
    uint32_t w = 0, h = 0;
    uint16_t spp = 1, bps = 1, photo = PHOTOMETRIC_MINISWHITE, unit = RESUNIT_INCH;
    float xres = 0;
    TIFFGetField(t, TIFFTAG_IMAGEWIDTH, &w);
    TIFFGetField(t, TIFFTAG_IMAGELENGTH, &h);
    TIFFGetFieldDefaulted(t, TIFFTAG_SAMPLESPERPIXEL, &spp);
    TIFFGetFieldDefaulted(t, TIFFTAG_BITSPERSAMPLE, &bps);
    TIFFGetField(t, TIFFTAG_PHOTOMETRIC, &photo);
    TIFFGetFieldDefaulted(t, TIFFTAG_RESOLUTIONUNIT, &unit);
    if (!TIFFGetField(t, TIFFTAG_XRESOLUTION, &xres)) xres = 0;
    if (unit == RESUNIT_CENTIMETER) xres *= 2.54f;
    if (!w || !h) return -1;
    uint32_t *rgba = _TIFFmalloc((tmsize_t)w * h * 4);
    if (!rgba) return -1;
    if (!TIFFReadRGBAImageOriented(t, w, h, rgba, ORIENTATION_TOPLEFT, 0)) { _TIFFfree(rgba); return -1; }
    int grey = spp == 1 && (photo == PHOTOMETRIC_MINISBLACK || photo == PHOTOMETRIC_MINISWHITE);
    if (img_alloc(im, (int)w, (int)h, grey ? 1 : 3, xres > 0.5f ? (unsigned)lroundf(xres) : 300)) { _TIFFfree(rgba); return -1; }
    for (size_t i = 0; i < (size_t)w * h; i++) {
        uint32_t p = rgba[i];
        if (grey) im->px[i] = TIFFGetR(p);
        else { im->px[i * 3] = TIFFGetB(p); im->px[i * 3 + 1] = TIFFGetG(p); im->px[i * 3 + 2] = TIFFGetR(p); }
    }
    _TIFFfree(rgba);
    if (bilevel) *bilevel = grey && bps == 1;
    return 0;
}

enum { C_LZW, C_JPEG };

/* Appends im as one directory: black/white pages as CCITT G4, others LZW or JPEG (quality q). */
static int tiff_write_page(TIFF *t, const img_t *im, int bilevel, int comp, int q)
{
    TIFFSetField(t, TIFFTAG_IMAGEWIDTH, (uint32_t)im->w);
    TIFFSetField(t, TIFFTAG_IMAGELENGTH, (uint32_t)im->h);
    TIFFSetField(t, TIFFTAG_PLANARCONFIG, PLANARCONFIG_CONTIG);
    TIFFSetField(t, TIFFTAG_XRESOLUTION, (float)im->dpi);
    TIFFSetField(t, TIFFTAG_YRESOLUTION, (float)im->dpi);
    TIFFSetField(t, TIFFTAG_RESOLUTIONUNIT, RESUNIT_INCH);
    TIFFSetField(t, TIFFTAG_SAMPLESPERPIXEL, (uint16_t)(bilevel ? 1 : im->ch));
    TIFFSetField(t, TIFFTAG_BITSPERSAMPLE, (uint16_t)(bilevel ? 1 : 8));
    size_t rowbytes = bilevel ? (size_t)(im->w + 7) / 8 : (size_t)im->w * im->ch;
    unsigned char *row = malloc(rowbytes + 1);
    if (!row) return -1;
    if (bilevel) {
        TIFFSetField(t, TIFFTAG_PHOTOMETRIC, PHOTOMETRIC_MINISWHITE);
        TIFFSetField(t, TIFFTAG_COMPRESSION, COMPRESSION_CCITTFAX4);
        TIFFSetField(t, TIFFTAG_ROWSPERSTRIP, (uint32_t)im->h);
    } else {
        int jpeg = comp == C_JPEG;
        TIFFSetField(t, TIFFTAG_COMPRESSION, jpeg ? COMPRESSION_JPEG : COMPRESSION_LZW);
        if (im->ch == 3 && jpeg) {
            TIFFSetField(t, TIFFTAG_PHOTOMETRIC, PHOTOMETRIC_YCBCR);
            TIFFSetField(t, TIFFTAG_JPEGCOLORMODE, JPEGCOLORMODE_RGB);
        } else
            TIFFSetField(t, TIFFTAG_PHOTOMETRIC, im->ch == 3 ? PHOTOMETRIC_RGB : PHOTOMETRIC_MINISBLACK);
        if (jpeg) TIFFSetField(t, TIFFTAG_JPEGQUALITY, q);
        TIFFSetField(t, TIFFTAG_ROWSPERSTRIP, (uint32_t)64);
    }
    int rc = 0;
    for (int y = 0; y < im->h && !rc; y++) {
        const unsigned char *s = im->px + (size_t)y * im->w * im->ch;
        if (bilevel) {
            memset(row, 0, rowbytes);
            for (int x = 0; x < im->w; x++) if (s[x] < 128) row[x >> 3] |= 0x80 >> (x & 7);
        } else if (im->ch == 3) {
            for (int x = 0; x < im->w; x++) { row[x * 3] = s[x * 3 + 2]; row[x * 3 + 1] = s[x * 3 + 1]; row[x * 3 + 2] = s[x * 3]; }
        } else memcpy(row, s, rowbytes);
        if (TIFFWriteScanline(t, row, (uint32_t)y, 0) < 0) rc = -1;
    }
    free(row);
    if (!rc && !TIFFWriteDirectory(t)) rc = -1;
    return rc;
}

/* ---------- pages ---------- */

static void page_free(page_t *p) { if (p) { unlink(p->path); free(p->thumb); free(p); } }

static int ensure_tmp(lib_t *L)
{
    if (L->tmp[0]) return 0;
    snprintf(L->tmp, sizeof L->tmp, "%s/LandatorImageLib_XXXXXX", temp_base());
    if (!mkdtemp(L->tmp)) { L->tmp[0] = 0; return -1; }
    return 0;
}

static void drop_caches(lib_t *L)
{
    img_free(&L->orig); L->orig_page = NULL;
    img_free(&L->out); L->out_page = NULL;
}

static int thumb_from(lib_t *L, page_t *p, const img_t *f);

/* Stores im as a new page file (LZW) and inserts it at pos (-1 or past the end: appended). */
static int page_insert(lib_t *L, const img_t *im, int bilevel, long pos)
{
    if (ensure_tmp(L)) return -1;
    page_t *p = calloc(1, sizeof *p);
    if (!p) return -1;
    snprintf(p->path, sizeof p->path, "%s/%08d.tif", L->tmp, L->seq++);
    TIFF *t = TIFFOpen(p->path, "w");
    if (!t || tiff_write_page(t, im, 0, C_LZW, 0)) { if (t) TIFFClose(t); page_free(p); return -1; }
    TIFFClose(t);
    p->w = im->w; p->h = im->h; p->ch = im->ch; p->bilevel = bilevel; p->dpi = im->dpi ? im->dpi : 300;
    if (L->n == L->cap) {
        int cap = L->cap ? L->cap * 2 : 16;
        page_t **np = realloc(L->pages, cap * sizeof *np);
        if (!np) { page_free(p); return -1; }
        L->pages = np; L->cap = cap;
    }
    if (pos < 0 || pos > L->n) pos = L->n;
    memmove(L->pages + pos + 1, L->pages + pos, (L->n - pos) * sizeof *L->pages);
    L->pages[pos] = p;
    L->n++;
    return thumb_from(L, p, im);
}

/* The page as stored (unrotated), decoded once and kept until another page is needed. */
static const img_t *page_orig(lib_t *L, page_t *p)
{
    if (L->orig_page == p && L->orig_version == p->version && L->orig.px) return &L->orig;
    img_free(&L->orig); L->orig_page = NULL;
    TIFF *t = TIFFOpen(p->path, "r");
    if (!t) return NULL;
    int rc = tiff_read_page(t, &L->orig, NULL);
    TIFFClose(t);
    if (rc) return NULL;
    L->orig.dpi = p->dpi;
    L->orig_page = p; L->orig_version = p->version;
    return &L->orig;
}

/* Renders the page: K_FULL (with its rotation), K_MEDIUM (that, fitted into the medium size),
   K_ROTMEDIUM (the unrotated page fitted, turned by param degrees), K_RESIZED (K_FULL at param %). */
static const img_t *render(lib_t *L, page_t *p, int kind, double param)
{
    if (!p) return NULL;
    if (L->out_page == p && L->out_version == p->version && L->out_kind == kind && L->out_param == param && L->out.px)
        return &L->out;
    const img_t *o = page_orig(L, p);
    if (!o) return NULL;
    img_t a = {0}, b = {0};
    int rc = 0;
    switch (kind) {
    case K_FULL:
        rc = img_rotate(o, p->rot, &a);
        break;
    case K_MEDIUM:
        rc = img_rotate(o, p->rot, &b) || img_fit(&b, L->medium_size, &a);
        break;
    case K_ROTMEDIUM:
        rc = img_fit(o, L->medium_size, &b) || img_rotate(&b, param, &a);
        break;
    case K_RESIZED:
        rc = img_rotate(o, p->rot, &b) || img_scale(&b, (int)lround(b.w * param / 100), (int)lround(b.h * param / 100), &a);
        if (!rc) a.dpi = (unsigned)lround(p->dpi * param / 100);
        break;
    }
    img_free(&b);
    if (rc) { img_free(&a); return NULL; }
    img_free(&L->out);
    L->out = a;
    L->out_page = p; L->out_version = p->version; L->out_kind = kind; L->out_param = param;
    return &L->out;
}

/* The page (f: as shown) fitted into thumb_size x thumb_size, centred on white. */
static int thumb_from(lib_t *L, page_t *p, const img_t *f)
{
    img_t s = {0};
    unsigned ts = L->thumb_size;
    if (!f || img_fit(f, ts, &s)) return -1;
    free(p->thumb);
    p->thumb_size = ts;
    p->thumb = malloc((size_t)ts * ts * 3);
    if (!p->thumb) { img_free(&s); return -1; }
    memset(p->thumb, 255, (size_t)ts * ts * 3);
    int ox = (ts - s.w) / 2, oy = (ts - s.h) / 2;
    for (int y = 0; y < s.h; y++)
        for (int x = 0; x < s.w; x++)
            for (int c = 0; c < 3; c++)
                p->thumb[((size_t)(y + oy) * ts + x + ox) * 3 + c] = s.px[((size_t)y * s.w + x) * s.ch + (s.ch == 3 ? c : 0)];
    img_free(&s);
    return 0;
}

static int make_thumb(lib_t *L, page_t *p) { return thumb_from(L, p, render(L, p, K_FULL, 0)); }

/* Replaces a page's pixels (after a crop): new file content, rotation 0. */
static int page_replace(lib_t *L, page_t *p, const img_t *im)
{
    TIFF *t = TIFFOpen(p->path, "w");
    if (!t || tiff_write_page(t, im, 0, C_LZW, 0)) { if (t) TIFFClose(t); return -1; }
    TIFFClose(t);
    p->w = im->w; p->h = im->h; p->rot = 0; p->version++;
    drop_caches(L);
    return make_thumb(L, p);
}

static void clear_doc(lib_t *L)
{
    for (int i = 0; i < L->n; i++) page_free(L->pages[i]);
    L->n = 0;
    drop_caches(L);
    if (L->tmp[0]) rmdir(L->tmp);
    L->tmp[0] = 0;
}

/* ---------- shared memory ---------- */

static void *shm_map(const uint16_t *wname, size_t need, int write, size_t *size)
{
    char *n = utf8(wname), name[NAME_MAX + 2];
    snprintf(name, sizeof name, "/%s", n);
    free(n);
    int fd = shm_open(name, write ? O_RDWR : O_RDONLY, 0);
    if (fd < 0) return NULL;
    struct stat st;
    void *m = MAP_FAILED;
    if (!fstat(fd, &st) && (size_t)st.st_size >= need && need > 0)
        m = mmap(NULL, need, write ? PROT_READ | PROT_WRITE : PROT_READ, MAP_SHARED, fd, 0);
    close(fd);
    if (size) *size = need;
    return m == MAP_FAILED ? NULL : m;
}

/* Writes im as 24 bpp B,G,R rows padded to 4 bytes; opacity < 100 fades it towards white. */
static int shm_put(const uint16_t *wname, const img_t *im, unsigned opacity)
{
    if (!im) return -1;
    int st = stride_of(im->w, 3);
    size_t need = (size_t)st * im->h, sz;
    unsigned char *m = shm_map(wname, need, 1, &sz);
    if (!m) return -2;
    if (opacity > 100) opacity = 100;
    for (int y = 0; y < im->h; y++) {
        unsigned char *o = m + (size_t)y * st;
        const unsigned char *s = im->px + (size_t)y * im->w * im->ch;
        for (int x = 0; x < im->w; x++)
            for (int c = 0; c < 3; c++) {
                unsigned v = s[x * im->ch + (im->ch == 3 ? c : 0)];
                o[x * 3 + c] = (unsigned char)((v * opacity + 255 * (100 - opacity)) / 100);
            }
    }
    munmap(m, sz);
    return 0;
}

static int put_size(const img_t *im, uint32_t *w, uint32_t *h, uint32_t *ws, uint32_t *total, uint32_t *dpi)
{
    if (!im) return -1;
    if (w) *w = im->w;
    if (h) *h = im->h;
    if (ws) *ws = stride_of(im->w, 3);
    if (total) *total = stride_of(im->w, 3) * im->h;
    if (dpi) *dpi = im->dpi;
    return 0;
}

/* ---------- JPEG and PDF ---------- */

static int jpeg_encode(const img_t *im, int q, unsigned char **buf, unsigned long *len)
{
    struct jpeg_compress_struct ci;
    struct jpeg_error_mgr em;
    ci.err = jpeg_std_error(&em);
    jpeg_create_compress(&ci);
    *buf = NULL; *len = 0;
    jpeg_mem_dest(&ci, buf, len);
    ci.image_width = im->w; ci.image_height = im->h;
    ci.input_components = im->ch;
    ci.in_color_space = im->ch == 3 ? JCS_RGB : JCS_GRAYSCALE;
    jpeg_set_defaults(&ci);
    jpeg_set_quality(&ci, q, TRUE);
    ci.density_unit = 1; ci.X_density = ci.Y_density = (UINT16)im->dpi;
    jpeg_start_compress(&ci, TRUE);
    unsigned char *row = malloc((size_t)im->w * im->ch + 1);
    while (ci.next_scanline < ci.image_height) {
        const unsigned char *s = im->px + (size_t)ci.next_scanline * im->w * im->ch;
        if (im->ch == 3)
            for (int x = 0; x < im->w; x++) { row[x * 3] = s[x * 3 + 2]; row[x * 3 + 1] = s[x * 3 + 1]; row[x * 3 + 2] = s[x * 3]; }
        else memcpy(row, s, im->w);
        JSAMPROW r = row;
        jpeg_write_scanlines(&ci, &r, 1);
    }
    free(row);
    jpeg_finish_compress(&ci);
    jpeg_destroy_compress(&ci);
    return 0;
}

static int write_jpeg_file(const char *path, const img_t *im, int q)
{
    unsigned char *buf; unsigned long len;
    jpeg_encode(im, q, &buf, &len);
    FILE *f = fopen(path, "wb");
    int rc = f && fwrite(buf, 1, len, f) == len ? 0 : -1;
    if (f && fclose(f)) rc = -1;
    free(buf);
    return rc;
}

typedef struct { FILE *f; long off[4096]; int nobj; } pdf_t;

static void pdf_obj(pdf_t *d, int n) { if (n < 4096) d->off[n] = ftell(d->f); if (n > d->nobj) d->nobj = n; fprintf(d->f, "%d 0 obj\n", n); }

/* A plain PDF: one page per image, the image filling the page at its resolution; JPEG pages as
   DCTDecode, others (and black/white pages) as FlateDecode. */
static int write_pdf(const char *path, lib_t *L, int from, int to, int copies, int comp, int q)
{
    int count = (to - from + 1) * copies;
    if (count < 1 || 3 + 3 * count >= 4096) return -1;
    pdf_t d = { .f = fopen(path, "wb"), .nobj = 2 };
    if (!d.f) return -1;
    fprintf(d.f, "%%PDF-1.4\n%%\xE2\xE3\xCF\xD3\n");
    int rc = 0, k = 0;
    for (int c = 0; c < copies && !rc; c++)
        for (int i = from; i <= to && !rc; i++, k++) {
            page_t *p = L->pages[i];
            const img_t *im = render(L, p, K_FULL, 0);
            if (!im) { rc = -1; break; }
            int po = 3 + 3 * k, co = po + 1, io = po + 2;
            unsigned char *data = NULL; unsigned long len = 0;
            int bits = 8, dct = comp == C_JPEG && !p->bilevel;
            if (dct) jpeg_encode(im, q, &data, &len);
            else {
                size_t rb = p->bilevel ? (size_t)(im->w + 7) / 8 : (size_t)im->w * im->ch, raw_len = rb * im->h;
                unsigned char *raw = calloc(1, raw_len + 1);
                for (int y = 0; y < im->h; y++) {
                    const unsigned char *s = im->px + (size_t)y * im->w * im->ch;
                    unsigned char *o = raw + rb * y;
                    for (int x = 0; x < im->w; x++) {
                        if (p->bilevel) { if (s[x * im->ch] >= 128) o[x >> 3] |= 0x80 >> (x & 7); }
                        else if (im->ch == 3) { o[x * 3] = s[x * 3 + 2]; o[x * 3 + 1] = s[x * 3 + 1]; o[x * 3 + 2] = s[x * 3]; }
                        else o[x] = s[x];
                    }
                }
                uLongf zl = compressBound(raw_len);
                data = malloc(zl);
                if (compress2(data, &zl, raw, raw_len, 6) != Z_OK) rc = -1;
                len = zl;
                free(raw);
                if (p->bilevel) bits = 1;
            }
            double pw = im->w * 72.0 / im->dpi, ph = im->h * 72.0 / im->dpi;
            pdf_obj(&d, po);
            fprintf(d.f, "<< /Type /Page /Parent 2 0 R /MediaBox [0 0 %.2f %.2f] /Resources << /XObject << /Im0 %d 0 R >> >> /Contents %d 0 R >>\nendobj\n", pw, ph, io, co);
            char content[128];
            int cl = snprintf(content, sizeof content, "q %.2f 0 0 %.2f 0 0 cm /Im0 Do Q\n", pw, ph);
            pdf_obj(&d, co);
            fprintf(d.f, "<< /Length %d >>\nstream\n%sendstream\nendobj\n", cl, content);
            pdf_obj(&d, io);
            fprintf(d.f, "<< /Type /XObject /Subtype /Image /Width %d /Height %d /ColorSpace /%s /BitsPerComponent %d /Filter /%s /Length %lu >>\nstream\n",
                    im->w, im->h, im->ch == 3 && !p->bilevel ? "DeviceRGB" : "DeviceGray", bits, dct ? "DCTDecode" : "FlateDecode", len);
            fwrite(data, 1, len, d.f);
            fprintf(d.f, "\nendstream\nendobj\n");
            free(data);
        }
    pdf_obj(&d, 1);
    fprintf(d.f, "<< /Type /Catalog /Pages 2 0 R >>\nendobj\n");
    pdf_obj(&d, 2);
    fprintf(d.f, "<< /Type /Pages /Count %d /Kids [", count);
    for (int i = 0; i < count; i++) fprintf(d.f, " %d 0 R", 3 + 3 * i);
    fprintf(d.f, " ] >>\nendobj\n");
    long xref = ftell(d.f);
    fprintf(d.f, "xref\n0 %d\n0000000000 65535 f \n", d.nobj + 1);
    for (int i = 1; i <= d.nobj; i++) fprintf(d.f, "%010ld 00000 n \n", d.off[i]);
    fprintf(d.f, "trailer\n<< /Size %d /Root 1 0 R >>\nstartxref\n%ld\n%%%%EOF\n", d.nobj + 1, xref);
    if (fclose(d.f)) rc = -1;
    if (rc) unlink(path);
    return rc;
}

static int write_tiff(const char *path, lib_t *L, int from, int to, int comp, int q)
{
    TIFF *t = TIFFOpen(path, "w");
    if (!t) return -1;
    int rc = 0;
    for (int i = from; i <= to && !rc; i++) {
        const img_t *im = render(L, L->pages[i], K_FULL, 0);
        rc = im ? tiff_write_page(t, im, L->pages[i]->bilevel, comp, q) : -1;
    }
    TIFFClose(t);
    if (rc) unlink(path);
    return rc;
}

/* ---------- exports ---------- */

EXPORT int InitLib(lib_t **ph, const uint16_t *dllPath)
{
    (void)dllPath;
    TIFFSetWarningHandler(quiet);
    TIFFSetErrorHandler(quiet);
    lib_t *L = calloc(1, sizeof *L);
    if (!L) return -1;
    L->thumb_size = 100; L->medium_size = 800;
    *ph = L;
    return 0;
}

EXPORT int FreeLib(lib_t **ph)
{
    if (!ph || !*ph) return -1;
    clear_doc(*ph);
    free((*ph)->pages);
    free(*ph);
    *ph = NULL;
    return 0;
}

EXPORT int ClearCache(lib_t *L) { if (!L) return -1; clear_doc(L); return 0; }

EXPORT int SplitTiffFile(lib_t *L, const uint16_t *file, int *pages, uint16_t *tempFolder, uint32_t maxChars)
{
    if (!L) return -1;
    char *f = utf8(file);
    TIFF *t = TIFFOpen(f, "r");
    free(f);
    if (!t) return -1;
    clear_doc(L);
    int rc = 0;
    do {
        img_t im = {0};
        int bilevel = 0;
        rc = tiff_read_page(t, &im, &bilevel) || page_insert(L, &im, bilevel, -1);
        img_free(&im);
    } while (!rc && TIFFReadDirectory(t));
    TIFFClose(t);
    if (rc) { clear_doc(L); return -1; }
    *pages = L->n;
    to_utf16(L->tmp, tempFolder, maxChars);
    return 0;
}

EXPORT int GenerateThumbnail(lib_t *L, uint32_t page, uint32_t thumbSize, uint32_t mediumSize)
{
    page_t *p = page_at(L, page);
    if (!p || thumbSize < 1 || mediumSize < 1) return -1;
    if (L->medium_size != mediumSize) drop_caches(L);
    L->thumb_size = thumbSize; L->medium_size = mediumSize;
    return p->thumb && p->thumb_size == thumbSize ? 0 : make_thumb(L, p);
}

/* Thumbnails are made at once, so none is ever pending. */
EXPORT int WaitForThumbnails(lib_t *L) { return L ? 0 : -1; }

EXPORT int GetThumbnail(lib_t *L, const uint16_t *shm, uint32_t page, uint32_t maxSize)
{
    (void)maxSize;
    page_t *p = page_at(L, page);
    if (!p || ((!p->thumb || p->thumb_size != L->thumb_size) && make_thumb(L, p))) return -1;
    img_t im = { (int)L->thumb_size, (int)L->thumb_size, 3, p->dpi, p->thumb };
    return shm_put(shm, &im, 100);
}

EXPORT int GetFadedImageSize(lib_t *L, int page, uint32_t *w, uint32_t *h, uint32_t *ws, uint32_t *total)
{
    return put_size(render(L, page_at(L, page), K_MEDIUM, 0), w, h, ws, total, NULL);
}

/* The medium image faded in from white: opacity 0 is white, 100 the page itself. */
EXPORT int GetFadedImage(lib_t *L, const uint16_t *shm, uint32_t page, int lastSelected, uint32_t opacity, uint32_t maxSize)
{
    (void)lastSelected; (void)maxSize;
    return shm_put(shm, render(L, page_at(L, page), K_MEDIUM, 0), opacity);
}

EXPORT int GetFullImageSize(lib_t *L, int page, uint32_t *w, uint32_t *h, uint32_t *ws, uint32_t *total, uint32_t *dpi)
{
    return put_size(render(L, page_at(L, page), K_FULL, 0), w, h, ws, total, dpi);
}

EXPORT int GetFullImage(lib_t *L, const uint16_t *shm, uint32_t page, uint32_t maxSize)
{
    (void)maxSize;
    return shm_put(shm, render(L, page_at(L, page), K_FULL, 0), 100);
}

EXPORT int GetResizedImageSize(lib_t *L, int page, uint32_t percent, uint32_t *w, uint32_t *h, uint32_t *ws, uint32_t *total, uint32_t *dpi)
{
    if (percent < 1) return -1;
    return put_size(render(L, page_at(L, page), K_RESIZED, percent), w, h, ws, total, dpi);
}

EXPORT int GetResizedImage(lib_t *L, uint32_t percent, const uint16_t *shm, uint32_t page, uint32_t maxSize)
{
    (void)maxSize;
    if (percent < 1) return -1;
    return shm_put(shm, render(L, page_at(L, page), K_RESIZED, percent), 100);
}

EXPORT int GetRotatedMediumImageSize(lib_t *L, int page, double angle, uint32_t *w, uint32_t *h, uint32_t *ws, uint32_t *total, uint32_t *dpi)
{
    return put_size(render(L, page_at(L, page), K_ROTMEDIUM, angle), w, h, ws, total, dpi);
}

EXPORT int GetRotatedMediumImage(lib_t *L, const uint16_t *shm, uint32_t page, double angle, uint32_t maxSize)
{
    (void)maxSize;
    return shm_put(shm, render(L, page_at(L, page), K_ROTMEDIUM, angle), 100);
}

/* Sets the page's rotation (degrees counter-clockwise, from the page as stored). */
EXPORT int CommitRotation(lib_t *L, uint32_t page, double angle)
{
    page_t *p = page_at(L, page);
    if (!p) return -1;
    p->rot = fmod(angle, 360.0);
    p->version++;
    return make_thumb(L, p);
}

EXPORT int GetRotation(lib_t *L, uint32_t page, double *angle)
{
    page_t *p = page_at(L, page);
    if (!p) return -1;
    *angle = p->rot;
    return 0;
}

/* Crops the page as shown (rotation applied) to the rectangle given in fractions of its size. */
EXPORT int CommitCrop(lib_t *L, uint32_t page, double left, double top, double width, double height)
{
    page_t *p = page_at(L, page);
    const img_t *f = render(L, p, K_FULL, 0);
    if (!f) return -1;
    int x0 = (int)lround(fmax(0, left) * f->w), y0 = (int)lround(fmax(0, top) * f->h);
    int x1 = (int)lround(fmin(1, left + width) * f->w), y1 = (int)lround(fmin(1, top + height) * f->h);
    if (x1 - x0 < 1 || y1 - y0 < 1) return -1;
    img_t c;
    if (img_alloc(&c, x1 - x0, y1 - y0, f->ch, f->dpi)) return -1;
    for (int y = y0; y < y1; y++)
        memcpy(c.px + (size_t)(y - y0) * c.w * c.ch, f->px + ((size_t)y * f->w + x0) * f->ch, (size_t)c.w * c.ch);
    int rc = page_replace(L, p, &c);
    img_free(&c);
    return rc;
}

/* colorMode 1: 24 bpp B,G,R; 2: 8 bpp grey; 3: black/white, delivered as 8 bpp grey. */
EXPORT int InsertImageFromSharedMem(lib_t *L, const uint16_t *shm, int pos, uint32_t w, uint32_t h, uint32_t size,
                                    uint32_t colorMode, uint32_t dpi, uint32_t thumbSize, uint32_t mediumSize)
{
    (void)size;
    if (!L || w < 1 || h < 1 || colorMode < 1 || colorMode > 3) return -1;
    if (thumbSize) L->thumb_size = thumbSize;
    if (mediumSize) L->medium_size = mediumSize;
    int ch = colorMode == 1 ? 3 : 1, st = stride_of((int)w, ch);
    size_t sz;
    unsigned char *m = shm_map(shm, (size_t)st * h, 0, &sz);
    if (!m) return -2;
    img_t im;
    int rc = img_alloc(&im, (int)w, (int)h, ch, dpi ? dpi : 300);
    if (!rc) {
        for (uint32_t y = 0; y < h; y++) memcpy(im.px + (size_t)y * w * ch, m + (size_t)y * st, (size_t)w * ch);
        rc = page_insert(L, &im, colorMode == 3, pos);
        img_free(&im);
    }
    munmap(m, sz);
    return rc;
}

EXPORT int GetPageCount(lib_t *L, uint32_t *count) { if (!L) return -1; *count = L->n; return 0; }

EXPORT int DeletePage(lib_t *L, uint32_t page)
{
    page_t *p = page_at(L, page);
    if (!p) return -1;
    if (L->orig_page == p || L->out_page == p) drop_caches(L);
    page_free(p);
    memmove(L->pages + page, L->pages + page + 1, (L->n - page - 1) * sizeof *L->pages);
    L->n--;
    return 0;
}

static void clip_path(char *out, size_t n) { snprintf(out, n, "%s/LandatorImageLib_clipboard.tif", temp_base()); }

EXPORT int CopyToClipboard(lib_t *L, uint32_t page)
{
    page_t *p = page_at(L, page);
    if (!p) return -1;
    char path[PATH_MAX];
    clip_path(path, sizeof path);
    return write_tiff(path, L, (int)page, (int)page, C_LZW, 0);
}

EXPORT int CutToClipboard(lib_t *L, uint32_t page)
{
    int rc = CopyToClipboard(L, page);
    return rc ? rc : DeletePage(L, page);
}

EXPORT int ClipboardFileAvailable(lib_t *L, uint32_t *count)
{
    if (!L) return -1;
    char path[PATH_MAX];
    clip_path(path, sizeof path);
    *count = 0;
    if (access(path, R_OK)) return 0;
    TIFF *t = TIFFOpen(path, "r");
    if (!t) return 0;
    *count = TIFFNumberOfDirectories(t);
    TIFFClose(t);
    return 0;
}

/* Inserts the clipboard's pages before page pos (-1: at the end); returns how many. */
EXPORT int PasteFromClipboard(lib_t *L, int pos, uint32_t thumbSize, uint32_t mediumSize)
{
    if (!L) return -1;
    if (thumbSize) L->thumb_size = thumbSize;
    if (mediumSize) L->medium_size = mediumSize;
    char path[PATH_MAX];
    clip_path(path, sizeof path);
    TIFF *t = TIFFOpen(path, "r");
    if (!t) return -1;
    int rc = 0, k = 0;
    if (pos < 0 || pos > L->n) pos = L->n;
    do {
        img_t im = {0};
        int bilevel = 0;
        rc = tiff_read_page(t, &im, &bilevel) || page_insert(L, &im, bilevel, pos + k);
        img_free(&im);
        if (!rc) k++;
    } while (!rc && TIFFReadDirectory(t));
    TIFFClose(t);
    return rc ? -1 : k;
}

/* Options "type|compression|naming|folder|ocrlang|mode" (021 SaveOptions): type jpg, tif, pdf,
   pdfplus or none (then taken from the file's extension); compression the JPEG quality; mode
   mode_jpeg or mode_lzw. JPEG: one file per page, from the second page on named <name>_<n>.jpg. */
EXPORT int Save(lib_t *L, const uint16_t *file, const uint16_t *options)
{
    if (!L || L->n == 0) return -1;
    char *path = utf8(file), *opt = utf8(options), *f[6] = {0};
    int nf = 0;
    for (char *s = opt, *tok; nf < 6 && (tok = strsep(&s, "|")); ) f[nf++] = tok;
    const char *type = f[0] ? f[0] : "none", *ext = strrchr(path, '.'), *slash = strrchr(path, '/');
    if (ext && slash && ext < slash) ext = NULL;
    int q = f[1] && atoi(f[1]) > 0 && atoi(f[1]) <= 100 ? atoi(f[1]) : 85;
    int comp = f[5] && !strcmp(f[5], "mode_lzw") ? C_LZW : C_JPEG;
    if (!strcmp(type, "none") || !*type)
        type = ext && !strcasecmp(ext, ".pdf") ? "pdf" : ext && (!strcasecmp(ext, ".jpg") || !strcasecmp(ext, ".jpeg")) ? "jpg" : "tif";
    int rc;
    if (!strcmp(type, "pdf") || !strcmp(type, "pdfplus")) rc = write_pdf(path, L, 0, L->n - 1, 1, comp, q);
    else if (!strcmp(type, "tif")) rc = write_tiff(path, L, 0, L->n - 1, comp, q);
    else if (!strcmp(type, "jpg")) {
        rc = 0;
        for (int i = 0; i < L->n && !rc; i++) {
            char name[PATH_MAX];
            int stem = ext ? (int)(ext - path) : (int)strlen(path);
            if (i == 0) snprintf(name, sizeof name, "%s", path);
            else snprintf(name, sizeof name, "%.*s_%d%s", stem, path, i + 1, ext ? ext : ".jpg");
            const img_t *im = render(L, L->pages[i], K_FULL, 0);
            rc = im ? write_jpeg_file(name, im, q) : -1;
        }
    } else rc = -1;
    free(path); free(opt);
    return rc;
}

/* No printer here: the pages from..to (1-based, -1 for all), count times, go into a PDF file in
   <TEMP>/LandatorImageLib_print/ named after the printer. */
EXPORT int Print(lib_t *L, const uint16_t *printer, int from, int to, int count)
{
    if (!L || L->n == 0) return -1;
    if (from < 1) from = 1;
    if (to < 1 || to > L->n) to = L->n;
    if (count < 1) count = 1;
    if (from > to) return -1;
    char dir[PATH_MAX], path[PATH_MAX + 300], *pn = utf8(printer);
    for (char *c = pn; *c; c++) if (*c == '/' || *c == '\\') *c = '_';
    snprintf(dir, sizeof dir, "%s/LandatorImageLib_print", temp_base());
    mkdir(dir, 0777);
    static int job;
    snprintf(path, sizeof path, "%s/%s_%ld_%d.pdf", dir, pn, (long)time(NULL), ++job);
    free(pn);
    return write_pdf(path, L, from - 1, to - 1, count, C_JPEG, 85);
}
