/* Stand-in for the native archive engine SceyeSphereToolbox.dll (the engine behind
 * 005_SceyeSphereToolboxNET, used by 018 TorriMex): shared declarations. */
#ifndef TOOLBOX_H
#define TOOLBOX_H
#include <stdint.h>
#include <stddef.h>

/* result codes */
#define TB_OK            0
#define TB_ERR          (-1)  /* general failure */
#define TB_EARG         (-2)  /* invalid argument */
#define TB_ENOTINIT     (-3)  /* engine not unlocked (also what 005 answers itself) */
#define TB_ENOTFOUND    (-4)  /* document, page, archive, setting or index not found */
#define TB_ENOARCHIVE   (-5)  /* no archive open */
#define TB_EBUFFER      (-6)  /* caller's buffer too small */
#define TB_EIO          (-7)  /* file, image or shared-memory error */
#define TB_ELICENSE     (-8)  /* unlock code or licence refused */
#define TB_EUNSUPPORTED (-9)  /* not available in this stand-in */

/* ---- mini XML tree (xml.c) ---- */
typedef struct xnode {
    char *name, *text;
    struct xnode **kids;
    int nkids, cap;
} xnode;
xnode *x_new(const char *name);
void x_free(xnode *n);
xnode *x_child(xnode *n, const char *name);
xnode *x_path(xnode *n, const char *path, int create);  /* '/'-separated */
const char *x_get(xnode *n, const char *path);          /* NULL when missing */
void x_set(xnode *n, const char *path, const char *text);
xnode *x_add(xnode *n, const char *name, const char *text);
xnode *x_insert(xnode *n, int pos, const char *name, const char *text);
void x_remove(xnode *n, int index);
xnode *x_load(const char *file);
int x_save(xnode *n, const char *file);

/* ---- images (image.c) ---- */
typedef struct {
    int w, h, ch;      /* ch 3 = RGB, 1 = grey */
    int dpi, mode;     /* mode 1 colour, 2 greyscale, 3 black/white */
    unsigned char *px; /* rows top-down, tightly packed */
} img_t;
img_t *img_new(int w, int h, int ch);
void img_free(img_t *im);
int img_load(const char *path, img_t ***pages, int *npages, int first_only);
int img_save_png(const char *path, const img_t *im, int level);
int img_save_jpeg(const char *path, const img_t *im, int quality);
int img_save_tiff(const char *path, img_t **pages, int n, const char *comp_color, const char *comp_grey, const char *comp_bw);
int img_save_pdf(const char *path, img_t **pages, int n, int jpeg_quality);
img_t *img_scale(const img_t *im, int w, int h);
img_t *img_rotate(const img_t *im, int deg);
void img_to_rgb24(const img_t *im, unsigned char *dst); /* 24 bpp R,G,B, stride padded to 4 */
#endif
