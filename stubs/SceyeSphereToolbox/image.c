/* Stand-in for the native archive engine SceyeSphereToolbox.dll: image files (TIFF, JPEG, PNG
 * through Debian's libtiff, libjpeg and libpng), scaling, rotation, pixel output for GDI bitmaps,
 * and a plain PDF writer that embeds the page images. */
#define _GNU_SOURCE
#include "toolbox.h"
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <setjmp.h>
#include <tiffio.h>
#include <jpeglib.h>
#include <png.h>
#include <zlib.h>

img_t *img_new(int w, int h, int ch) {
    img_t *im = calloc(1, sizeof *im);
    im->w = w; im->h = h; im->ch = ch; im->dpi = 300; im->mode = ch == 3 ? 1 : 2;
    im->px = malloc((size_t)w * h * ch);
    return im;
}

void img_free(img_t *im) { if (im) { free(im->px); free(im); } }

static void tiff_silent(const char *m, const char *f, va_list a) { (void)m; (void)f; (void)a; }

/* ---- TIFF ---- */
static int load_tiff(const char *path, img_t ***pages, int *n, int first_only) {
    TIFFSetErrorHandler(tiff_silent); TIFFSetWarningHandler(tiff_silent);
    TIFF *t = TIFFOpen(path, "r");
    if (!t) return TB_EIO;
    int cap = 0; *n = 0; *pages = NULL;
    do {
        uint32_t w = 0, h = 0; uint16_t bps = 8, spp = 1, photo = 0, unit = RESUNIT_INCH;
        float xres = 0;
        TIFFGetField(t, TIFFTAG_IMAGEWIDTH, &w); TIFFGetField(t, TIFFTAG_IMAGELENGTH, &h);
        TIFFGetFieldDefaulted(t, TIFFTAG_BITSPERSAMPLE, &bps); TIFFGetFieldDefaulted(t, TIFFTAG_SAMPLESPERPIXEL, &spp);
        TIFFGetField(t, TIFFTAG_PHOTOMETRIC, &photo);
        uint32_t *rgba = _TIFFmalloc((tmsize_t)w * h * 4);
        if (!w || !h || !rgba || !TIFFReadRGBAImageOriented(t, w, h, rgba, ORIENTATION_TOPLEFT, 0)) {
            if (rgba) _TIFFfree(rgba);
            break;
        }
        int grey = spp == 1 && photo != PHOTOMETRIC_PALETTE;
        img_t *im = img_new(w, h, grey ? 1 : 3);
        im->mode = grey ? (bps == 1 ? 3 : 2) : 1;
        for (size_t i = 0; i < (size_t)w * h; i++) {
            if (grey) im->px[i] = TIFFGetR(rgba[i]);
            else { im->px[i * 3] = TIFFGetR(rgba[i]); im->px[i * 3 + 1] = TIFFGetG(rgba[i]); im->px[i * 3 + 2] = TIFFGetB(rgba[i]); }
        }
        _TIFFfree(rgba);
        if (TIFFGetField(t, TIFFTAG_XRESOLUTION, &xres) && xres > 0) {
            TIFFGetFieldDefaulted(t, TIFFTAG_RESOLUTIONUNIT, &unit);
            im->dpi = (int)(unit == RESUNIT_CENTIMETER ? xres * 2.54f + 0.5f : xres + 0.5f);
        }
        if (*n == cap) { cap = cap ? cap * 2 : 4; *pages = realloc(*pages, cap * sizeof **pages); }
        (*pages)[(*n)++] = im;
    } while (!first_only && TIFFReadDirectory(t));
    TIFFClose(t);
    return *n > 0 ? TB_OK : TB_EIO;
}

static int parse_comp(const char *c, int *quality) {
    if (c && !strncmp(c, "JPG", 3)) { int q = atoi(c + 3); *quality = (q >= 1 && q <= 10) ? q * 10 : 70; return COMPRESSION_JPEG; }
    if (c && !strcmp(c, "FAXG4")) return COMPRESSION_CCITTFAX4;
    if (c && !strcmp(c, "FAXG3")) return COMPRESSION_CCITTFAX3;
    if (c && !strcmp(c, "NONE")) return COMPRESSION_NONE;
    return COMPRESSION_LZW;
}

int img_save_tiff(const char *path, img_t **pages, int n, const char *cc, const char *cg, const char *cb) {
    TIFFSetErrorHandler(tiff_silent); TIFFSetWarningHandler(tiff_silent);
    TIFF *t = TIFFOpen(path, "w");
    if (!t) return TB_EIO;
    int rc = TB_OK;
    for (int p = 0; p < n && rc == TB_OK; p++) {
        img_t *im = pages[p];
        int bw = im->mode == 3 && im->ch == 1, q = 75;
        int comp = parse_comp(bw ? (cb ? cb : "FAXG4") : im->ch == 3 ? cc : cg, &q);
        if (!bw && (comp == COMPRESSION_CCITTFAX4 || comp == COMPRESSION_CCITTFAX3)) comp = COMPRESSION_LZW;
        if (bw && comp == COMPRESSION_JPEG) comp = COMPRESSION_CCITTFAX4;
        TIFFSetField(t, TIFFTAG_SUBFILETYPE, FILETYPE_PAGE);
        TIFFSetField(t, TIFFTAG_PAGENUMBER, (uint16_t)p, (uint16_t)n);
        TIFFSetField(t, TIFFTAG_IMAGEWIDTH, (uint32_t)im->w);
        TIFFSetField(t, TIFFTAG_IMAGELENGTH, (uint32_t)im->h);
        TIFFSetField(t, TIFFTAG_SAMPLESPERPIXEL, (uint16_t)im->ch);
        TIFFSetField(t, TIFFTAG_BITSPERSAMPLE, (uint16_t)(bw ? 1 : 8));
        TIFFSetField(t, TIFFTAG_PLANARCONFIG, PLANARCONFIG_CONTIG);
        TIFFSetField(t, TIFFTAG_PHOTOMETRIC, im->ch == 3 ? PHOTOMETRIC_RGB : bw ? PHOTOMETRIC_MINISWHITE : PHOTOMETRIC_MINISBLACK);
        TIFFSetField(t, TIFFTAG_COMPRESSION, comp);
        if (comp == COMPRESSION_JPEG) TIFFSetField(t, TIFFTAG_JPEGQUALITY, q);
        TIFFSetField(t, TIFFTAG_XRESOLUTION, (float)im->dpi);
        TIFFSetField(t, TIFFTAG_YRESOLUTION, (float)im->dpi);
        TIFFSetField(t, TIFFTAG_RESOLUTIONUNIT, RESUNIT_INCH);
        TIFFSetField(t, TIFFTAG_ROWSPERSTRIP, bw ? (uint32_t)im->h : TIFFDefaultStripSize(t, 0));
        size_t rowlen = bw ? (size_t)(im->w + 7) / 8 : (size_t)im->w * im->ch;
        unsigned char *row = malloc(rowlen);
        for (int y = 0; y < im->h; y++) {
            const unsigned char *s = im->px + (size_t)y * im->w * im->ch;
            if (bw) { /* 1 = black (min-is-white), threshold at half */
                memset(row, 0, rowlen);
                for (int x = 0; x < im->w; x++) if (s[x] < 128) row[x >> 3] |= 0x80 >> (x & 7);
            } else memcpy(row, s, rowlen);
            if (TIFFWriteScanline(t, row, y, 0) < 0) { rc = TB_EIO; break; }
        }
        free(row);
        if (rc == TB_OK && !TIFFWriteDirectory(t)) rc = TB_EIO;
    }
    TIFFClose(t);
    return rc;
}

/* ---- JPEG ---- */
typedef struct { struct jpeg_error_mgr mgr; jmp_buf jb; } jerr_t;
static void jerr_exit(j_common_ptr c) { longjmp(((jerr_t *)c->err)->jb, 1); }

static int load_jpeg(const char *path, img_t **out) {
    FILE *f = fopen(path, "rb");
    if (!f) return TB_EIO;
    struct jpeg_decompress_struct c; jerr_t e; img_t *volatile im = NULL;
    c.err = jpeg_std_error(&e.mgr); e.mgr.error_exit = jerr_exit;
    if (setjmp(e.jb)) { jpeg_destroy_decompress(&c); fclose(f); img_free(im); return TB_EIO; }
    jpeg_create_decompress(&c);
    jpeg_stdio_src(&c, f);
    jpeg_read_header(&c, TRUE);
    c.out_color_space = c.num_components == 1 ? JCS_GRAYSCALE : JCS_RGB;
    jpeg_start_decompress(&c);
    im = img_new(c.output_width, c.output_height, c.output_components);
    im->mode = im->ch == 3 ? 1 : 2;
    if (c.density_unit == 1 && c.X_density) im->dpi = c.X_density;
    else if (c.density_unit == 2 && c.X_density) im->dpi = (int)(c.X_density * 2.54 + 0.5);
    while (c.output_scanline < c.output_height) {
        JSAMPROW r = im->px + (size_t)c.output_scanline * im->w * im->ch;
        jpeg_read_scanlines(&c, &r, 1);
    }
    jpeg_finish_decompress(&c); jpeg_destroy_decompress(&c); fclose(f);
    *out = im;
    return TB_OK;
}

/* writes to a file (f) or to memory (mem/len) */
static int write_jpeg(FILE *f, unsigned char **mem, unsigned long *len, const img_t *im, int quality) {
    struct jpeg_compress_struct c; jerr_t e;
    c.err = jpeg_std_error(&e.mgr); e.mgr.error_exit = jerr_exit;
    if (setjmp(e.jb)) { jpeg_destroy_compress(&c); return TB_EIO; }
    jpeg_create_compress(&c);
    if (f) jpeg_stdio_dest(&c, f); else jpeg_mem_dest(&c, mem, len);
    c.image_width = im->w; c.image_height = im->h; c.input_components = im->ch;
    c.in_color_space = im->ch == 3 ? JCS_RGB : JCS_GRAYSCALE;
    jpeg_set_defaults(&c);
    jpeg_set_quality(&c, quality, TRUE);
    c.density_unit = 1; c.X_density = c.Y_density = im->dpi;
    jpeg_start_compress(&c, TRUE);
    while (c.next_scanline < c.image_height) {
        JSAMPROW r = im->px + (size_t)c.next_scanline * im->w * im->ch;
        jpeg_write_scanlines(&c, &r, 1);
    }
    jpeg_finish_compress(&c); jpeg_destroy_compress(&c);
    return TB_OK;
}

int img_save_jpeg(const char *path, const img_t *im, int quality) {
    FILE *f = fopen(path, "wb");
    if (!f) return TB_EIO;
    int rc = write_jpeg(f, NULL, NULL, im, quality);
    if (fclose(f) != 0) rc = TB_EIO;
    return rc;
}

/* ---- PNG ---- */
static int png_dpi(const char *path) { /* reads the pHYs chunk, 0 when none */
    FILE *f = fopen(path, "rb"); unsigned char b[8]; int dpi = 0;
    if (!f) return 0;
    if (fread(b, 1, 8, f) == 8)
        while (fread(b, 1, 8, f) == 8) {
            unsigned len = (unsigned)b[0] << 24 | b[1] << 16 | b[2] << 8 | b[3];
            if (!memcmp(b + 4, "pHYs", 4)) {
                unsigned char d[9];
                if (fread(d, 1, 9, f) == 9 && d[8] == 1)
                    dpi = (int)((((unsigned)d[0] << 24 | d[1] << 16 | d[2] << 8 | d[3]) * 0.0254) + 0.5);
                break;
            }
            if (!memcmp(b + 4, "IDAT", 4) || fseek(f, len + 4, SEEK_CUR)) break;
        }
    fclose(f);
    return dpi;
}

static int load_png(const char *path, img_t **out) {
    png_image pi; memset(&pi, 0, sizeof pi); pi.version = PNG_IMAGE_VERSION;
    if (!png_image_begin_read_from_file(&pi, path)) return TB_EIO;
    int colour = (pi.format & PNG_FORMAT_FLAG_COLOR) != 0;
    pi.format = colour ? PNG_FORMAT_RGB : PNG_FORMAT_GRAY;
    img_t *im = img_new(pi.width, pi.height, colour ? 3 : 1);
    im->mode = colour ? 1 : 2;
    if (!png_image_finish_read(&pi, NULL, im->px, 0, NULL)) { png_image_free(&pi); img_free(im); return TB_EIO; }
    int dpi = png_dpi(path);
    if (dpi > 0) im->dpi = dpi;
    *out = im;
    return TB_OK;
}

int img_save_png(const char *path, const img_t *im, int level) {
    FILE *f = fopen(path, "wb");
    if (!f) return TB_EIO;
    png_structp p = png_create_write_struct(PNG_LIBPNG_VER_STRING, NULL, NULL, NULL);
    png_infop info = png_create_info_struct(p);
    if (setjmp(png_jmpbuf(p))) { png_destroy_write_struct(&p, &info); fclose(f); return TB_EIO; }
    png_init_io(p, f);
    png_set_compression_level(p, level);
    png_set_IHDR(p, info, im->w, im->h, 8, im->ch == 3 ? PNG_COLOR_TYPE_RGB : PNG_COLOR_TYPE_GRAY,
                 PNG_INTERLACE_NONE, PNG_COMPRESSION_TYPE_DEFAULT, PNG_FILTER_TYPE_DEFAULT);
    png_uint_32 ppm = (png_uint_32)(im->dpi / 0.0254 + 0.5);
    png_set_pHYs(p, info, ppm, ppm, PNG_RESOLUTION_METER);
    png_write_info(p, info);
    for (int y = 0; y < im->h; y++) png_write_row(p, im->px + (size_t)y * im->w * im->ch);
    png_write_end(p, info);
    png_destroy_write_struct(&p, &info);
    return fclose(f) == 0 ? TB_OK : TB_EIO;
}

/* ---- PDF import: the page images of a simple scanner PDF (image XObjects with a direct /Length,
 * /DCTDecode or 8-bit /FlateDecode, DeviceRGB or DeviceGray), in file order; no rendering ---- */
static long dict_int(const char *d, size_t dl, const char *key) {
    const char *k = memmem(d, dl, key, strlen(key));
    if (!k) return -1;
    char *e; long v = strtol(k + strlen(key), &e, 10);
    while (*e == ' ') e++;
    return (e[0] == '0' || (e[0] >= '1' && e[0] <= '9')) ? -1 : v; /* "n 0 R" is indirect */
}

static int load_pdf(const char *path, img_t ***pages, int *n, int first_only) {
    FILE *f = fopen(path, "rb");
    if (!f) return TB_EIO;
    fseek(f, 0, SEEK_END); long len = ftell(f); fseek(f, 0, SEEK_SET);
    char *buf = malloc(len + 1);
    len = (long)fread(buf, 1, len, f); fclose(f); buf[len] = 0;
    int cap = 0; *n = 0; *pages = NULL;
    for (char *p = buf; (p = memmem(p, buf + len - p, "stream", 6)) && !(first_only && *n); p += 6) {
        if (p > buf && p[-1] == 'd') continue; /* endstream */
        char *data = p + 6; if (*data == '\r') data++; if (*data == '\n') data++;
        char *d = p; while (d > buf && !(d[0] == 'o' && d[1] == 'b' && d[2] == 'j')) d--;
        size_t dl = p - d;
        if (!memmem(d, dl, "/Image", 6)) continue;
        long w = dict_int(d, dl, "/Width"), h = dict_int(d, dl, "/Height"), l = dict_int(d, dl, "/Length");
        int grey = memmem(d, dl, "/DeviceGray", 11) != NULL, dct = memmem(d, dl, "/DCTDecode", 10) != NULL;
        if (w <= 0 || h <= 0 || l <= 0 || data + l > buf + len || dict_int(d, dl, "/BitsPerComponent") != 8) continue;
        if (!grey && !memmem(d, dl, "/DeviceRGB", 10)) continue;
        img_t *im = NULL;
        if (dct) {
            struct jpeg_decompress_struct c; jerr_t e; img_t *volatile vi = NULL;
            c.err = jpeg_std_error(&e.mgr); e.mgr.error_exit = jerr_exit;
            if (setjmp(e.jb)) { jpeg_destroy_decompress(&c); img_free(vi); continue; }
            jpeg_create_decompress(&c);
            jpeg_mem_src(&c, (unsigned char *)data, l);
            jpeg_read_header(&c, TRUE);
            c.out_color_space = c.num_components == 1 ? JCS_GRAYSCALE : JCS_RGB;
            jpeg_start_decompress(&c);
            vi = img_new(c.output_width, c.output_height, c.output_components);
            while (c.output_scanline < c.output_height) {
                JSAMPROW r = vi->px + (size_t)c.output_scanline * vi->w * vi->ch;
                jpeg_read_scanlines(&c, &r, 1);
            }
            jpeg_finish_decompress(&c); jpeg_destroy_decompress(&c);
            im = vi;
        } else if (memmem(d, dl, "/FlateDecode", 12)) {
            im = img_new(w, h, grey ? 1 : 3);
            uLongf out = (uLongf)w * h * im->ch;
            if (uncompress(im->px, &out, (unsigned char *)data, l) != Z_OK || out != (uLongf)w * h * im->ch) { img_free(im); continue; }
        } else continue;
        im->mode = im->ch == 3 ? 1 : 2;
        if (*n == cap) { cap = cap ? cap * 2 : 4; *pages = realloc(*pages, cap * sizeof **pages); }
        (*pages)[(*n)++] = im;
    }
    free(buf);
    return *n > 0 ? TB_OK : TB_EIO;
}

/* ---- loading by content ---- */
int img_load(const char *path, img_t ***pages, int *npages, int first_only) {
    unsigned char m[8] = { 0 };
    FILE *f = fopen(path, "rb");
    if (!f) return TB_ENOTFOUND;
    size_t got = fread(m, 1, 8, f); fclose(f);
    if (got >= 4 && ((m[0] == 'I' && m[1] == 'I') || (m[0] == 'M' && m[1] == 'M')))
        return load_tiff(path, pages, npages, first_only);
    if (got >= 5 && !memcmp(m, "%PDF-", 5)) return load_pdf(path, pages, npages, first_only);
    img_t *im = NULL; int rc;
    if (got >= 2 && m[0] == 0xFF && m[1] == 0xD8) rc = load_jpeg(path, &im);
    else if (got >= 8 && !memcmp(m, "\x89PNG", 4)) rc = load_png(path, &im);
    else return TB_EIO;
    if (rc != TB_OK) return rc;
    *pages = malloc(sizeof **pages); (*pages)[0] = im; *npages = 1;
    return TB_OK;
}

/* ---- geometry ---- */
img_t *img_scale(const img_t *s, int w, int h) {
    img_t *d = img_new(w, h, s->ch);
    d->dpi = s->dpi; d->mode = s->mode;
    for (int y = 0; y < h; y++) {
        int y0 = (int)((long long)y * s->h / h), y1 = (int)((long long)(y + 1) * s->h / h);
        if (y1 <= y0) y1 = y0 + 1;
        for (int x = 0; x < w; x++) {
            int x0 = (int)((long long)x * s->w / w), x1 = (int)((long long)(x + 1) * s->w / w);
            if (x1 <= x0) x1 = x0 + 1;
            for (int c = 0; c < s->ch; c++) { /* box average over the source area */
                unsigned long sum = 0;
                for (int yy = y0; yy < y1; yy++)
                    for (int xx = x0; xx < x1; xx++) sum += s->px[((size_t)yy * s->w + xx) * s->ch + c];
                d->px[((size_t)y * w + x) * s->ch + c] = (unsigned char)(sum / ((unsigned long)(y1 - y0) * (x1 - x0)));
            }
        }
    }
    return d;
}

img_t *img_rotate(const img_t *s, int deg) { /* clockwise, multiples of 90 */
    deg = ((deg % 360) + 360) % 360;
    int sw = deg == 90 || deg == 270;
    img_t *d = img_new(sw ? s->h : s->w, sw ? s->w : s->h, s->ch);
    d->dpi = s->dpi; d->mode = s->mode;
    for (int y = 0; y < s->h; y++)
        for (int x = 0; x < s->w; x++) {
            int dx, dy;
            if (deg == 90) { dx = s->h - 1 - y; dy = x; }
            else if (deg == 180) { dx = s->w - 1 - x; dy = s->h - 1 - y; }
            else if (deg == 270) { dx = y; dy = s->w - 1 - x; }
            else { dx = x; dy = y; }
            memcpy(d->px + ((size_t)dy * d->w + dx) * s->ch, s->px + ((size_t)y * s->w + x) * s->ch, s->ch);
        }
    return d;
}

/* 24 bpp rows with the bytes R,G,B (TorriMex swaps them to GDI's B,G,R after every fetch),
 * stride padded to 4 like a locked 24 bpp bitmap */
void img_to_rgb24(const img_t *im, unsigned char *dst) {
    size_t stride = ((size_t)im->w * 3 + 3) & ~(size_t)3;
    for (int y = 0; y < im->h; y++) {
        unsigned char *o = dst + y * stride;
        const unsigned char *s = im->px + (size_t)y * im->w * im->ch;
        for (int x = 0; x < im->w; x++, o += 3) {
            if (im->ch == 3) memcpy(o, s + x * 3, 3);
            else o[0] = o[1] = o[2] = s[x];
        }
    }
}

/* ---- PDF: one page per image, colour and grey pages as JPEG (DCTDecode), black/white pages
 * losslessly (FlateDecode); page size from the image resolution. ---- */
int img_save_pdf(const char *path, img_t **pages, int n, int quality) {
    FILE *f = fopen(path, "wb");
    if (!f) return TB_EIO;
    int nobj = 2 + 3 * n;
    long *off = calloc(nobj + 1, sizeof *off);
    int rc = TB_OK;
    fputs("%PDF-1.4\n%\xE2\xE3\xCF\xD3\n", f);
    off[1] = ftell(f);
    fputs("1 0 obj\n<< /Type /Catalog /Pages 2 0 R >>\nendobj\n", f);
    off[2] = ftell(f);
    fprintf(f, "2 0 obj\n<< /Type /Pages /Count %d /Kids [", n);
    for (int i = 0; i < n; i++) fprintf(f, " %d 0 R", 3 + 3 * i);
    fputs(" ] >>\nendobj\n", f);
    for (int i = 0; i < n && rc == TB_OK; i++) {
        img_t *im = pages[i];
        int po = 3 + 3 * i;
        double pw = im->w * 72.0 / (im->dpi > 0 ? im->dpi : 300), ph = im->h * 72.0 / (im->dpi > 0 ? im->dpi : 300);
        char content[160];
        int clen = snprintf(content, sizeof content, "q %.2f 0 0 %.2f 0 0 cm /Im0 Do Q\n", pw, ph);
        off[po] = ftell(f);
        fprintf(f, "%d 0 obj\n<< /Type /Page /Parent 2 0 R /MediaBox [0 0 %.2f %.2f] /Resources << /XObject << /Im0 %d 0 R >> >> /Contents %d 0 R >>\nendobj\n",
                po, pw, ph, po + 2, po + 1);
        off[po + 1] = ftell(f);
        fprintf(f, "%d 0 obj\n<< /Length %d >>\nstream\n%sendstream\nendobj\n", po + 1, clen, content);
        unsigned char *data = NULL; unsigned long len = 0; int flate = im->mode == 3;
        if (flate) {
            uLongf zl = compressBound((uLong)im->w * im->h);
            data = malloc(zl);
            if (compress2(data, &zl, im->px, (uLong)im->w * im->h * im->ch, 6) != Z_OK) rc = TB_EIO;
            len = zl;
        } else if (write_jpeg(NULL, &data, &len, im, quality) != TB_OK) rc = TB_EIO;
        if (rc == TB_OK) {
            off[po + 2] = ftell(f);
            fprintf(f, "%d 0 obj\n<< /Type /XObject /Subtype /Image /Width %d /Height %d /ColorSpace /%s /BitsPerComponent 8 /Filter /%s /Length %lu >>\nstream\n",
                    po + 2, im->w, im->h, im->ch == 3 ? "DeviceRGB" : "DeviceGray", flate ? "FlateDecode" : "DCTDecode", len);
            fwrite(data, 1, len, f);
            fputs("\nendstream\nendobj\n", f);
        }
        free(data);
    }
    long xref = ftell(f);
    fprintf(f, "xref\n0 %d\n0000000000 65535 f \n", nobj + 1);
    for (int i = 1; i <= nobj; i++) fprintf(f, "%010ld 00000 n \n", off[i]);
    fprintf(f, "trailer\n<< /Size %d /Root 1 0 R >>\nstartxref\n%ld\n%%%%EOF\n", nobj + 1, xref);
    free(off);
    if (fclose(f) != 0) rc = TB_EIO;
    return rc;
}
