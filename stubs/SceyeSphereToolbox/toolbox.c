/* Stand-in for the native archive engine SceyeSphereToolbox.dll (behind 005_SceyeSphereToolboxNET,
 * used by 018 TorriMex through ToolboxHelper). Written from the callers: a plain engine that keeps
 * archives, documents and pages on disk in the layout 002_ConvertArchiveBase64 reads:
 *   <root>/Archive_NNN/Settings.xml        WorkspaceSettings/Archive/... and WorkspaceSettings/Settings/...
 *   <root>/Archive_NNN/Database.xml        document order
 *   <root>/Archive_NNN/<docid>.xml         Document/{Identifier,Version,DocType,Name,Created,Modified,ReadOnly,Pages/Page,Details/DetailNNN}
 *   <root>/Archive_NNN/<H>/<pageid>.xml    Page/{Identifier,Source,...,Rotation,Details/DetailNNN}, H = first hex digit
 *   <root>/Archive_NNN/<H>/<pageid>.png    the page image
 *   <root>/Trashbox, <root>/Clipboard      the same layout; <root>/GlobalSettings.xml
 * Entry points: Cdecl, strings UTF-16 (CharSet.Unicode). The unlock code is refused: only a test's
 * call of TestOnly_AllowNextInit (declared by no program) lets the next InitToolbox succeed.
 * Licences are never valid here; only a test's call of TestOnly_AllowFeature (declared by no program)
 * makes License_Query answer that one feature as valid in its process. */
#define _GNU_SOURCE
#include "toolbox.h"
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <ctype.h>
#include <time.h>
#include <math.h>
#include <errno.h>
#include <fcntl.h>
#include <unistd.h>
#include <dirent.h>
#include <ftw.h>
#include <pthread.h>
#include <sys/stat.h>
#include <sys/mman.h>

#define EXPORT __attribute__((visibility("default")))
#define MAGIC 0x53545842u
typedef uint16_t wch;
enum { ST_ARCHIVE, ST_TRASH, ST_CLIP };

typedef struct { char id[64], src[1024], cre[40], mod[40]; } wspage_t;
typedef struct { char doc[64]; int progress, cur, count, result; char file[4096]; } export_t;
typedef struct { char doc[64], path[4096], type[260]; int progress, result; char err[260]; } input_t;

typedef struct {
    uint32_t magic;
    char root[4096];
    int archive;
    int ws_active, ws_type, ws_index, ws_hasinfo;
    char ws_id[64], ws_ver[260], ws_type_s[260], ws_name[4096], ws_cre[40], ws_mod[40];
    wspage_t *ws_pages; int ws_n, ws_cap;
    export_t *exp; int nexp;
    input_t *inp; int ninp;
} tb_t;

static int g_allow_init = 0;
static char g_test_feature[64]; /* the one feature a test made valid (TestOnly_AllowFeature) */
static pthread_mutex_t g_mu = PTHREAD_MUTEX_INITIALIZER;

/* ---------- strings ---------- */
static void u8cpy(char *out, size_t cap, const wch *s) {
    size_t o = 0;
    for (; s && *s && o + 4 < cap; s++) {
        unsigned cp = *s;
        if (cp >= 0xD800 && cp < 0xDC00 && s[1] >= 0xDC00 && s[1] < 0xE000) { cp = 0x10000 + ((cp - 0xD800) << 10) + (s[1] - 0xDC00); s++; }
        if (cp < 0x80) out[o++] = cp;
        else if (cp < 0x800) { out[o++] = 0xC0 | cp >> 6; out[o++] = 0x80 | (cp & 63); }
        else if (cp < 0x10000) { out[o++] = 0xE0 | cp >> 12; out[o++] = 0x80 | ((cp >> 6) & 63); out[o++] = 0x80 | (cp & 63); }
        else { out[o++] = 0xF0 | cp >> 18; out[o++] = 0x80 | ((cp >> 12) & 63); out[o++] = 0x80 | ((cp >> 6) & 63); out[o++] = 0x80 | (cp & 63); }
    }
    out[o] = 0;
}

static char *u8dup(const wch *s) {
    size_t n = 0; while (s && s[n]) n++;
    char *o = malloc(n * 3 + 8);
    u8cpy(o, n * 3 + 8, s);
    return o;
}

/* writes UTF-8 text into a caller buffer of size characters; TB_EBUFFER when cut short */
static int put16(wch *dst, int size, const char *s) {
    if (!dst || size <= 0) return TB_EBUFFER;
    const unsigned char *u = (const unsigned char *)(s ? s : "");
    int o = 0;
    while (*u) {
        unsigned cp; int l;
        if (*u < 0x80) { cp = *u; l = 1; }
        else if ((*u & 0xE0) == 0xC0) { cp = *u & 31; l = 2; }
        else if ((*u & 0xF0) == 0xE0) { cp = *u & 15; l = 3; }
        else { cp = *u & 7; l = 4; }
        for (int i = 1; i < l; i++) { if ((u[i] & 0xC0) != 0x80) { l = i; break; } cp = cp << 6 | (u[i] & 63); }
        int need = cp >= 0x10000 ? 2 : 1;
        if (o + need >= size) { dst[o] = 0; return TB_EBUFFER; }
        if (need == 2) { cp -= 0x10000; dst[o++] = 0xD800 + (cp >> 10); dst[o++] = 0xDC00 + (cp & 0x3FF); }
        else dst[o++] = cp;
        u += l;
    }
    dst[o] = 0;
    return TB_OK;
}

static void fixpath(char *p) { for (; *p; p++) if (*p == '\\') *p = '/'; }

static int valid_id(const char *id) {
    if (!*id || strlen(id) >= 64) return 0;
    for (; *id; id++) if (!isalnum((unsigned char)*id) && !strchr("-{}_", *id)) return 0;
    return 1;
}

static void now_ts(char *out) {
    time_t t = time(NULL); struct tm tm; localtime_r(&t, &tm);
    strftime(out, 40, "%Y%m%d%H%M%S", &tm);
}

static void new_id(char *out) {
    unsigned char b[16]; int fd = open("/dev/urandom", O_RDONLY);
    if (fd < 0 || read(fd, b, 16) != 16) { srand(time(NULL) ^ getpid() ^ rand()); for (int i = 0; i < 16; i++) b[i] = rand(); }
    if (fd >= 0) close(fd);
    b[6] = (b[6] & 0x0F) | 0x40; b[8] = (b[8] & 0x3F) | 0x80;
    sprintf(out, "%02X%02X%02X%02X-%02X%02X-%02X%02X-%02X%02X-%02X%02X%02X%02X%02X%02X",
            b[0], b[1], b[2], b[3], b[4], b[5], b[6], b[7], b[8], b[9], b[10], b[11], b[12], b[13], b[14], b[15]);
}

static void mkdirs(const char *path) {
    char tmp[4096]; snprintf(tmp, sizeof tmp, "%s", path);
    for (char *p = tmp + 1; *p; p++) if (*p == '/') { *p = 0; mkdir(tmp, 0777); *p = '/'; }
    mkdir(tmp, 0777);
}

static int rm_cb(const char *p, const struct stat *s, int f, struct FTW *w) { (void)s; (void)f; (void)w; return remove(p); }
static void rmtree(const char *p) { nftw(p, rm_cb, 16, FTW_DEPTH | FTW_PHYS); }

static int file_exists(const char *p) { struct stat s; return stat(p, &s) == 0; }

/* ---------- handle ---------- */
static tb_t *H(void *h) { tb_t *t = h; return (t && t->magic == MAGIC) ? t : NULL; }
#define GET_T(h) tb_t *t = H(h); if (!t) return TB_ENOTINIT

static int store_dir(tb_t *t, int st, char *out) {
    if (st == ST_TRASH) { sprintf(out, "%s/Trashbox", t->root); return TB_OK; }
    if (st == ST_CLIP) { sprintf(out, "%s/Clipboard", t->root); return TB_OK; }
    if (t->archive < 0) return TB_ENOARCHIVE;
    sprintf(out, "%s/Archive_%03d", t->root, t->archive);
    return TB_OK;
}
#define GET_DIR(st) char dir[4200]; { int r_ = store_dir(t, st, dir); if (r_) return r_; }

/* ---------- database, documents, pages ---------- */
static xnode *db_load(const char *dir) {
    char p[4300]; sprintf(p, "%s/Database.xml", dir);
    xnode *db = x_load(p);
    if (db && strcmp(db->name, "Database")) { x_free(db); db = NULL; }
    if (!db) {
        char ts[40]; now_ts(ts);
        db = x_new("Database");
        x_set(db, "Version", "1"); x_set(db, "Created", ts); x_set(db, "Modified", ts);
    }
    x_path(db, "Documents", 1);
    return db;
}

static int db_save(const char *dir, xnode *db) {
    char p[4300], ts[40]; sprintf(p, "%s/Database.xml", dir);
    now_ts(ts); x_set(db, "Modified", ts);
    mkdirs(dir);
    return x_save(db, p);
}

static int db_find(xnode *db, const char *id) {
    xnode *d = x_path(db, "Documents", 0);
    for (int i = 0; d && i < d->nkids; i++) if (d->kids[i]->text && !strcmp(d->kids[i]->text, id)) return i;
    return -1;
}

static const char *db_id(xnode *db, int index) {
    xnode *d = x_path(db, "Documents", 0);
    return (d && index >= 0 && index < d->nkids && d->kids[index]->text) ? d->kids[index]->text : NULL;
}

static xnode *doc_load(const char *dir, const char *id) {
    if (!valid_id(id)) return NULL;
    char p[4300]; sprintf(p, "%s/%s.xml", dir, id);
    return x_load(p);
}

static int doc_save(const char *dir, xnode *doc) {
    char p[4300]; sprintf(p, "%s/%s.xml", dir, x_get(doc, "Identifier"));
    mkdirs(dir);
    return x_save(doc, p);
}

static xnode *doc_new(const char *id, const char *ver, const char *type, const char *name, const char *cre, const char *mod) {
    char ts[40]; now_ts(ts);
    xnode *d = x_new("Document");
    x_set(d, "Identifier", id); x_set(d, "Version", ver && *ver ? ver : "1");
    x_set(d, "DocType", type ? type : ""); x_set(d, "Name", name ? name : "");
    x_set(d, "Created", cre && *cre ? cre : ts); x_set(d, "Modified", mod && *mod ? mod : ts);
    x_set(d, "ReadOnly", "0");
    x_path(d, "Pages", 1); x_path(d, "Details", 1);
    return d;
}

static int doc_npages(xnode *doc) { xnode *p = x_path(doc, "Pages", 0); return p ? p->nkids : 0; }
static const char *doc_page(xnode *doc, int i) {
    xnode *p = x_path(doc, "Pages", 0);
    return (p && i >= 0 && i < p->nkids && p->kids[i]->text) ? p->kids[i]->text : NULL;
}

static void page_file(const char *dir, const char *id, const char *ext, char *out) {
    char h = toupper((unsigned char)id[0]);
    if (!isxdigit((unsigned char)h)) h = '0';
    sprintf(out, "%s/%c/%s.%s", dir, h, id, ext);
}

static xnode *page_load(const char *dir, const char *id) {
    if (!valid_id(id)) return NULL;
    char p[4400]; page_file(dir, id, "xml", p);
    return x_load(p);
}

static int page_save(const char *dir, xnode *pg) {
    char p[4400]; page_file(dir, x_get(pg, "Identifier"), "xml", p);
    char d[4400]; snprintf(d, sizeof d, "%s", p); *strrchr(d, '/') = 0; mkdirs(d);
    return x_save(pg, p);
}

static int geti(xnode *n, const char *path) { const char *v = x_get(n, path); return v ? atoi(v) : 0; }
static void seti(xnode *n, const char *path, int v) { char b[32]; sprintf(b, "%d", v); x_set(n, path, b); }

/* stores an image as a new page of the store; idout gets the page identifier */
static int page_create(const char *dir, const img_t *im, const char *source, char *idout) {
    char id[64], ts[40], p[4400], d[4400];
    new_id(id); now_ts(ts);
    page_file(dir, id, "png", p);
    snprintf(d, sizeof d, "%s", p); *strrchr(d, '/') = 0; mkdirs(d);
    if (img_save_png(p, im, 1) != TB_OK) return TB_EIO;
    xnode *pg = x_new("Page");
    x_set(pg, "Identifier", id); x_set(pg, "Source", source ? source : "");
    x_set(pg, "Created", ts); x_set(pg, "Modified", ts);
    seti(pg, "Width", im->w); seti(pg, "Height", im->h); seti(pg, "Resolution", im->dpi);
    seti(pg, "Colormode", im->mode); seti(pg, "Rotation", 0);
    x_path(pg, "Details", 1);
    if (source && *source && strncmp(source, "SharedMem:", 10)) { /* a page imported from a file: its import record (page detail 1) */
        snprintf(d, sizeof d, "IMPORT %s", source); x_set(pg, "Details/Detail001", d);
    }
    int rc = page_save(dir, pg);
    x_free(pg);
    if (rc == TB_OK) strcpy(idout, id);
    return rc;
}

static int copy_file(const char *from, const char *to) {
    FILE *a = fopen(from, "rb"); if (!a) return TB_EIO;
    FILE *b = fopen(to, "wb"); if (!b) { fclose(a); return TB_EIO; }
    char buf[65536]; size_t n; int rc = TB_OK;
    while ((n = fread(buf, 1, sizeof buf, a)) > 0) if (fwrite(buf, 1, n, b) != n) { rc = TB_EIO; break; }
    fclose(a); if (fclose(b)) rc = TB_EIO;
    return rc;
}

/* copies a page (image and details) from one store to another under a new identifier */
static int page_copy(const char *from, const char *to, const char *id, char *newid) {
    xnode *pg = page_load(from, id);
    if (!pg) return TB_ENOTFOUND;
    char nid[64], a[4400], b[4400], d[4400]; new_id(nid);
    page_file(from, id, "png", a); page_file(to, nid, "png", b);
    snprintf(d, sizeof d, "%s", b); *strrchr(d, '/') = 0; mkdirs(d);
    int rc = copy_file(a, b);
    if (rc == TB_OK) { x_set(pg, "Identifier", nid); rc = page_save(to, pg); }
    x_free(pg);
    if (rc == TB_OK) strcpy(newid, nid);
    return rc;
}

static void page_delete(const char *dir, const char *id) {
    char p[4400];
    page_file(dir, id, "xml", p); unlink(p);
    page_file(dir, id, "png", p); unlink(p);
}

/* copies a whole document (with copies of its pages) to the end of another store; unlisted = reachable
 * by its identifier only, not entered in the document list */
static int doc_copy(const char *from, const char *to, const char *id, char *newid, int unlisted) {
    xnode *doc = doc_load(from, id);
    if (!doc) return TB_ENOTFOUND;
    char nid[64]; new_id(nid);
    x_set(doc, "Identifier", nid);
    xnode *pages = x_path(doc, "Pages", 1);
    int rc = TB_OK;
    for (int i = 0; i < pages->nkids && rc == TB_OK; i++) {
        char np[64];
        rc = page_copy(from, to, pages->kids[i]->text ? pages->kids[i]->text : "", np);
        if (rc == TB_OK) { free(pages->kids[i]->text); pages->kids[i]->text = strdup(np); }
    }
    if (rc == TB_OK) rc = doc_save(to, doc);
    if (rc == TB_OK && !unlisted) {
        xnode *db = db_load(to);
        x_add(x_path(db, "Documents", 1), "Doc", nid);
        rc = db_save(to, db);
        x_free(db);
    }
    x_free(doc);
    if (rc == TB_OK && newid) strcpy(newid, nid);
    return rc;
}

/* removes a document from a store; with_pages also removes its page files */
static int doc_remove(const char *dir, const char *id, int with_pages) {
    xnode *db = db_load(dir);
    int i = db_find(db, id), rc = TB_OK;
    xnode *doc = doc_load(dir, id);
    if (i < 0 && !doc) { x_free(db); return TB_ENOTFOUND; }   /* an unlisted (pasted) document has only its file */
    if (i >= 0) { x_remove(x_path(db, "Documents", 0), i); rc = db_save(dir, db); }
    x_free(db);
    if (doc && with_pages) for (int k = 0; k < doc_npages(doc); k++) page_delete(dir, doc_page(doc, k));
    x_free(doc);
    char p[4300]; sprintf(p, "%s/%s.xml", dir, id); unlink(p);
    return rc;
}

/* a new document holding the given pages, entered in the list at pos (-1 = end) unless unlisted */
static int doc_create(const char *dir, const char *name, const char *type, const char **pages, int n, int pos, char *idout, int unlisted) {
    char id[64]; new_id(id);
    xnode *doc = doc_new(id, "1", type, name, NULL, NULL);
    for (int i = 0; i < n; i++) x_add(x_path(doc, "Pages", 1), "Page", pages[i]);
    int rc = doc_save(dir, doc);
    x_free(doc);
    if (rc) return rc;
    if (!unlisted) {
        xnode *db = db_load(dir);
        x_insert(x_path(db, "Documents", 1), pos, "Doc", id);
        rc = db_save(dir, db);
        x_free(db);
    }
    if (rc == TB_OK) strcpy(idout, id);
    return rc;
}

/* ---------- settings ---------- */
static void setting_path(const char *name, char *out) { /* "A|B|C" -> "Settings/A/B/C", XML-safe */
    char *o = out + sprintf(out, "Settings/");
    int start = 1;
    for (const char *s = name; *s && o - out < 1000; s++) {
        if (*s == '|' || *s == '/') { *o++ = '/'; start = 1; continue; }
        char c = *s;
        if (!(isalnum((unsigned char)c) || c == '_' || c == '-' || c == '.' || (unsigned char)c >= 0x80)) c = '_';
        if (start && (isdigit((unsigned char)c) || c == '-' || c == '.')) *o++ = '_';
        *o++ = c; start = 0;
    }
    *o = 0;
}

static int settings_file(tb_t *t, int global, char *out) {
    if (global) { sprintf(out, "%s/GlobalSettings.xml", t->root); return TB_OK; }
    if (t->archive < 0) return TB_ENOARCHIVE;
    sprintf(out, "%s/Archive_%03d/Settings.xml", t->root, t->archive);
    return TB_OK;
}

static xnode *settings_load(const char *file, int global) {
    xnode *s = x_load(file);
    const char *root = global ? "GlobalSettings" : "WorkspaceSettings";
    if (s && strcmp(s->name, root)) { x_free(s); s = NULL; }
    if (!s) s = x_new(root);
    x_path(s, "Settings", 1);
    return s;
}

static int setting_get(tb_t *t, int global, const char *name, char *out, size_t cap) {
    char f[4300], path[1100]; int rc = settings_file(t, global, f);
    if (rc) return rc;
    xnode *s = settings_load(f, global);
    setting_path(name, path);
    const char *v = x_get(s, path);
    if (v) snprintf(out, cap, "%s", v);
    x_free(s);
    return v ? TB_OK : TB_ENOTFOUND;
}

static int setting_set(tb_t *t, int global, const char *name, const char *value) {
    char f[4300], path[1100]; int rc = settings_file(t, global, f);
    if (rc) return rc;
    xnode *s = settings_load(f, global);
    setting_path(name, path);
    xnode *n = x_path(s, path, 1);
    if (n && n->nkids) rc = TB_EARG; /* a group, not a value */
    else x_set(s, path, value);
    if (!rc) rc = x_save(s, f);
    x_free(s);
    return rc;
}

/* ---------- engine life ---------- */
EXPORT int TestOnly_AllowNextInit(void) { g_allow_init = 1; return TB_OK; }

EXPORT int InitToolbox(void **ph, const wch *unlock, const wch *api) {
    if (!ph) return TB_EARG;
    (void)unlock;
    if (!g_allow_init) return TB_ELICENSE; /* no unlock code is valid in this stand-in */
    g_allow_init = 0;
    char s[4096]; u8cpy(s, sizeof s, api); fixpath(s);
    char *a = strchr(s, '@'), *b = a ? strchr(a + 1, '@') : NULL;
    if (!a || !b || b == a + 1) return TB_EARG;
    *b = 0;
    tb_t *t = calloc(1, sizeof *t);
    t->magic = MAGIC; t->archive = -1;
    snprintf(t->root, sizeof t->root, "%s", a + 1);
    size_t l = strlen(t->root); if (l > 1 && t->root[l - 1] == '/') t->root[l - 1] = 0;
    mkdirs(t->root);
    *ph = t;
    return TB_OK;
}

EXPORT int FreeToolbox(void **ph) {
    if (!ph) return TB_EARG;
    tb_t *t = H(*ph); if (!t) return TB_ENOTINIT;
    free(t->ws_pages); free(t->exp); free(t->inp);
    t->magic = 0; free(t); *ph = NULL;
    return TB_OK;
}

/* ---------- archives ---------- */
static int archive_count(tb_t *t) {
    int n = 0; char p[4300];
    for (;; n++) { sprintf(p, "%s/Archive_%03d", t->root, n); if (!file_exists(p)) return n; }
}

EXPORT int ArchiveGetCount(void *h, int *count) { GET_T(h); *count = archive_count(t); return TB_OK; }

EXPORT int ArchiveCreate(void *h, const wch *name, int ro, int *index) {
    GET_T(h);
    char n[1024], ts[40], dir[4300], f[4400]; u8cpy(n, sizeof n, name); now_ts(ts);
    int i = archive_count(t);
    sprintf(dir, "%s/Archive_%03d", t->root, i); mkdirs(dir);
    sprintf(f, "%s/Settings.xml", dir);
    xnode *s = settings_load(f, 0);
    x_set(s, "Archive/Name", n); seti(s, "Archive/ReadOnly", ro ? 1 : 0); x_set(s, "Archive/Created", ts);
    int rc = x_save(s, f); x_free(s);
    if (rc) return rc;
    xnode *db = db_load(dir); rc = db_save(dir, db); x_free(db);
    *index = i;
    return rc;
}

EXPORT int ArchiveOpen(void *h, int index) {
    GET_T(h);
    if (index < 0 || index >= archive_count(t)) return TB_ENOTFOUND;
    t->archive = index;
    return TB_OK;
}

EXPORT int ArchiveClose(void *h) { GET_T(h); if (t->archive < 0) return TB_ENOARCHIVE; t->archive = -1; return TB_OK; }

EXPORT int ArchiveDelete(void *h, int index) {
    GET_T(h);
    int n = archive_count(t);
    if (index < 0 || index >= n) return TB_ENOTFOUND;
    char a[4300], b[4300];
    sprintf(a, "%s/Archive_%03d", t->root, index); rmtree(a);
    for (int i = index + 1; i < n; i++) { /* keep the numbering without gaps */
        sprintf(a, "%s/Archive_%03d", t->root, i); sprintf(b, "%s/Archive_%03d", t->root, i - 1); rename(a, b);
    }
    if (t->archive == index) t->archive = -1; else if (t->archive > index) t->archive--;
    return TB_OK;
}

static int archive_settings(tb_t *t, int index, xnode **s, char *f) {
    if (index < 0 || index >= archive_count(t)) return TB_ENOTFOUND;
    sprintf(f, "%s/Archive_%03d/Settings.xml", t->root, index);
    *s = settings_load(f, 0);
    return TB_OK;
}

EXPORT int ArchiveRename(void *h, int index, const wch *name) {
    GET_T(h);
    char n[1024], f[4300]; xnode *s; u8cpy(n, sizeof n, name);
    int rc = archive_settings(t, index, &s, f); if (rc) return rc;
    x_set(s, "Archive/Name", n); rc = x_save(s, f); x_free(s);
    return rc;
}

EXPORT int ArchiveGetInfo(void *h, int index, wch *name, int nname, int *ro, int *count, wch *cre, int ncre, wch *mod, int nmod) {
    GET_T(h);
    char f[4300], dir[4300]; xnode *s;
    int rc = archive_settings(t, index, &s, f); if (rc) return rc;
    sprintf(dir, "%s/Archive_%03d", t->root, index);
    xnode *db = db_load(dir);
    *ro = geti(s, "Archive/ReadOnly"); *count = x_path(db, "Documents", 1)->nkids;
    rc = put16(name, nname, x_get(s, "Archive/Name"));
    if (!rc) rc = put16(cre, ncre, x_get(s, "Archive/Created") ? x_get(s, "Archive/Created") : x_get(db, "Created"));
    if (!rc) rc = put16(mod, nmod, x_get(db, "Modified"));
    x_free(s); x_free(db);
    return rc;
}

EXPORT int WorkspaceGetInfo(void *h, wch *name, int nname, wch *ver, int nver, wch *cre, int ncre, wch *mod, int nmod, int *ro, int *count) {
    GET_T(h);
    if (t->archive < 0) return TB_ENOARCHIVE;
    int rc = ArchiveGetInfo(h, t->archive, name, nname, ro, count, cre, ncre, mod, nmod);
    if (!rc) rc = put16(ver, nver, "1");
    return rc;
}

/* removes page files that no document of the store refers to */
static void store_cleanup(const char *dir) {
    xnode *db = db_load(dir);
    char **ids = NULL; int n = 0, cap = 0;
    for (int i = 0; db_id(db, i); i++) {
        xnode *doc = doc_load(dir, db_id(db, i));
        for (int k = 0; doc && k < doc_npages(doc); k++) {
            if (n == cap) { cap = cap ? cap * 2 : 64; ids = realloc(ids, cap * sizeof *ids); }
            ids[n++] = strdup(doc_page(doc, k));
        }
        x_free(doc);
    }
    char dbf[4300]; sprintf(dbf, "%s/Database.xml", dir);
    DIR *top = file_exists(dbf) ? opendir(dir) : NULL; struct dirent *te;
    while (top && (te = readdir(top))) { /* document files not in the list (pasted carriers) */
        char *dot = strrchr(te->d_name, '.');
        if (!dot || strcmp(dot, ".xml") || !strcmp(te->d_name, "Database.xml") || !strcmp(te->d_name, "Settings.xml")) continue;
        char id[256]; snprintf(id, sizeof id, "%.*s", (int)(dot - te->d_name), te->d_name);
        if (db_find(db, id) < 0) { char p[4600]; snprintf(p, sizeof p, "%s/%s", dir, te->d_name); unlink(p); }
    }
    if (top) closedir(top);
    x_free(db);
    for (int hx = 0; hx < 16; hx++) {
        char sub[4300]; sprintf(sub, "%s/%X", dir, hx);
        DIR *d = opendir(sub); struct dirent *e;
        if (!d) continue;
        while ((e = readdir(d))) {
            char *dot = strrchr(e->d_name, '.');
            if (!dot || (strcmp(dot, ".xml") && strcmp(dot, ".png"))) continue;
            char id[256]; snprintf(id, sizeof id, "%.*s", (int)(dot - e->d_name), e->d_name);
            int used = 0;
            for (int i = 0; i < n && !used; i++) used = !strcmp(ids[i], id);
            if (!used) { char p[4600]; snprintf(p, sizeof p, "%s/%s", sub, e->d_name); unlink(p); }
        }
        closedir(d);
    }
    for (int i = 0; i < n; i++) free(ids[i]);
    free(ids);
}

EXPORT int ArchiveCleanup(void *h) {
    GET_T(h);
    char dir[4200];
    for (int st = ST_ARCHIVE; st <= ST_CLIP; st++) if (store_dir(t, st, dir) == TB_OK && file_exists(dir)) store_cleanup(dir);
    return TB_OK;
}

/* ---------- browsing (archive, trash box, clipboard) ---------- */
static int info_base(tb_t *t, int st, int *count, wch *ver, int nver, wch *cre, int ncre, wch *mod, int nmod) {
    GET_DIR(st);
    xnode *db = db_load(dir);
    *count = x_path(db, "Documents", 1)->nkids;
    int rc = put16(ver, nver, x_get(db, "Version"));
    if (!rc) rc = put16(cre, ncre, x_get(db, "Created"));
    if (!rc) rc = put16(mod, nmod, x_get(db, "Modified"));
    x_free(db);
    return rc;
}

static int info_doc(tb_t *t, int st, int index, const char *byid, int *pc, wch *id, int nid, wch *ver, int nver, wch *type, int ntype,
                    wch *name, int nname, wch *cre, int ncre, wch *mod, int nmod, int *ro) {
    GET_DIR(st);
    xnode *db = db_load(dir);
    const char *did = byid ? byid : db_id(db, index);
    xnode *doc = did ? doc_load(dir, did) : NULL;
    x_free(db);
    if (!doc) return TB_ENOTFOUND;
    *pc = doc_npages(doc);
    if (ro) *ro = geti(doc, "ReadOnly");
    int rc = id ? put16(id, nid, x_get(doc, "Identifier")) : TB_OK;
    if (!rc) rc = put16(ver, nver, x_get(doc, "Version"));
    if (!rc) rc = put16(type, ntype, x_get(doc, "DocType"));
    if (!rc) rc = put16(name, nname, x_get(doc, "Name"));
    if (!rc) rc = put16(cre, ncre, x_get(doc, "Created"));
    if (!rc) rc = put16(mod, nmod, x_get(doc, "Modified"));
    x_free(doc);
    return rc;
}

static int info_page(tb_t *t, int st, int docindex, const char *docid, int pageindex, wch *pid, int npid, wch *src, int nsrc,
                     wch *cre, int ncre, wch *mod, int nmod, int *rot) {
    GET_DIR(st);
    xnode *db = db_load(dir);
    const char *did = docid ? docid : db_id(db, docindex);
    xnode *doc = did ? doc_load(dir, did) : NULL;
    x_free(db);
    const char *p = doc ? doc_page(doc, pageindex) : NULL;
    xnode *pg = p ? page_load(dir, p) : NULL;
    x_free(doc);
    if (!pg) return TB_ENOTFOUND;
    int rc = put16(pid, npid, x_get(pg, "Identifier"));
    if (!rc) rc = put16(src, nsrc, x_get(pg, "Source"));
    if (!rc) rc = put16(cre, ncre, x_get(pg, "Created"));
    if (!rc) rc = put16(mod, nmod, x_get(pg, "Modified"));
    if (rot) *rot = geti(pg, "Rotation");
    x_free(pg);
    return rc;
}

EXPORT int GetWorkspaceInfo_Base(void *h, int *c, wch *v, int nv, wch *cr, int ncr, wch *m, int nm) { GET_T(h); return info_base(t, ST_ARCHIVE, c, v, nv, cr, ncr, m, nm); }
EXPORT int IntTrashbox_GetInfo_Base(void *h, int *c, wch *v, int nv, wch *cr, int ncr, wch *m, int nm) { GET_T(h); return info_base(t, ST_TRASH, c, v, nv, cr, ncr, m, nm); }
EXPORT int IntClipboard_GetInfo_Base(void *h, int *c, wch *v, int nv, wch *cr, int ncr, wch *m, int nm) { GET_T(h); return info_base(t, ST_CLIP, c, v, nv, cr, ncr, m, nm); }

EXPORT int GetWorkspaceInfo_Document(void *h, int i, int *pc, wch *id, int nid, wch *v, int nv, wch *ty, int nty, wch *na, int nna, wch *cr, int ncr, wch *m, int nm, int *ro) {
    GET_T(h); return info_doc(t, ST_ARCHIVE, i, NULL, pc, id, nid, v, nv, ty, nty, na, nna, cr, ncr, m, nm, ro);
}
EXPORT int IntTrashbox_GetInfo_Document(void *h, int i, int *pc, wch *id, int nid, wch *v, int nv, wch *ty, int nty, wch *na, int nna, wch *cr, int ncr, wch *m, int nm) {
    GET_T(h); return info_doc(t, ST_TRASH, i, NULL, pc, id, nid, v, nv, ty, nty, na, nna, cr, ncr, m, nm, NULL);
}
EXPORT int IntClipboard_GetInfo_Document(void *h, int i, int *pc, wch *id, int nid, wch *v, int nv, wch *ty, int nty, wch *na, int nna, wch *cr, int ncr, wch *m, int nm) {
    GET_T(h); return info_doc(t, ST_CLIP, i, NULL, pc, id, nid, v, nv, ty, nty, na, nna, cr, ncr, m, nm, NULL);
}
EXPORT int GetWorkspaceInfo_Document_ByDocIdentifier(void *h, const wch *docid, int *pc, wch *v, int nv, wch *ty, int nty, wch *na, int nna, wch *cr, int ncr, wch *m, int nm, int *ro) {
    GET_T(h); char id[256]; u8cpy(id, sizeof id, docid);
    return info_doc(t, ST_ARCHIVE, -1, id, pc, NULL, 0, v, nv, ty, nty, na, nna, cr, ncr, m, nm, ro);
}

EXPORT int GetWorkspaceInfo_Page(void *h, int d, int p, wch *id, int nid, wch *s, int ns, wch *cr, int ncr, wch *m, int nm) {
    GET_T(h); return info_page(t, ST_ARCHIVE, d, NULL, p, id, nid, s, ns, cr, ncr, m, nm, NULL);
}
EXPORT int IntTrashbox_GetInfo_Page(void *h, int d, int p, wch *id, int nid, wch *s, int ns, wch *cr, int ncr, wch *m, int nm) {
    GET_T(h); return info_page(t, ST_TRASH, d, NULL, p, id, nid, s, ns, cr, ncr, m, nm, NULL);
}
EXPORT int IntClipboard_GetInfo_Page(void *h, int d, int p, wch *id, int nid, wch *s, int ns, wch *cr, int ncr, wch *m, int nm) {
    GET_T(h); return info_page(t, ST_CLIP, d, NULL, p, id, nid, s, ns, cr, ncr, m, nm, NULL);
}
EXPORT int GetWorkspaceInfo_Page_ByDocIdentifier(void *h, const wch *docid, int p, wch *id, int nid, wch *s, int ns, wch *cr, int ncr, wch *m, int nm, int *rot) {
    GET_T(h); char di[256]; u8cpy(di, sizeof di, docid);
    return info_page(t, ST_ARCHIVE, -1, di, p, id, nid, s, ns, cr, ncr, m, nm, rot);
}

EXPORT int CreateIdentifier(void *h, wch *out, int n) { GET_T(h); char id[64]; new_id(id); return put16(out, n, id); }

/* ---------- settings ---------- */
static int get_str(void *h, int global, const wch *name, wch *out, int n) {
    GET_T(h); char k[1024], v[65536]; u8cpy(k, sizeof k, name);
    int rc = setting_get(t, global, k, v, sizeof v);
    return rc ? rc : put16(out, n, v);
}
static int set_str(void *h, int global, const wch *name, const wch *value) {
    GET_T(h); char k[1024]; u8cpy(k, sizeof k, name);
    char *v = u8dup(value); int rc = setting_set(t, global, k, v); free(v);
    return rc;
}
static int get_long(void *h, int global, const wch *name, int *value) {
    GET_T(h); char k[1024], v[256]; u8cpy(k, sizeof k, name);
    int rc = setting_get(t, global, k, v, sizeof v);
    if (!rc) *value = atoi(v);
    return rc;
}
static int set_long(void *h, int global, const wch *name, int value) {
    GET_T(h); char k[1024], v[32]; u8cpy(k, sizeof k, name); sprintf(v, "%d", value);
    return setting_set(t, global, k, v);
}
EXPORT int GetSetting_String(void *h, const wch *k, wch *v, int n) { return get_str(h, 0, k, v, n); }
EXPORT int SetSetting_String(void *h, const wch *k, const wch *v) { return set_str(h, 0, k, v); }
EXPORT int GetSetting_Long(void *h, const wch *k, int *v) { return get_long(h, 0, k, v); }
EXPORT int SetSetting_Long(void *h, const wch *k, int v) { return set_long(h, 0, k, v); }
EXPORT int GetGlobalSetting_String(void *h, const wch *k, wch *v, int n) { return get_str(h, 1, k, v, n); }
EXPORT int SetGlobalSetting_String(void *h, const wch *k, const wch *v) { return set_str(h, 1, k, v); }
EXPORT int GetGlobalSetting_Long(void *h, const wch *k, int *v) { return get_long(h, 1, k, v); }
EXPORT int SetGlobalSetting_Long(void *h, const wch *k, int v) { return set_long(h, 1, k, v); }

/* ---------- details ---------- */
static int detail_get(tb_t *t, int st, int page, const wch *wid, int index, wch *out, int n) {
    GET_DIR(st);
    char id[256], path[32]; u8cpy(id, sizeof id, wid);
    xnode *x = page ? page_load(dir, id) : doc_load(dir, id);
    if (!x) return TB_ENOTFOUND;
    sprintf(path, "Details/Detail%03d", index);
    const char *v = x_get(x, path);
    int rc = put16(out, n, v ? v : "");
    x_free(x);
    return rc;
}

static int detail_set(tb_t *t, int st, int page, const wch *wid, int index, const wch *value) {
    GET_DIR(st);
    char id[256], path[32]; u8cpy(id, sizeof id, wid);
    if (index < 0 || index > 999) return TB_EARG;
    xnode *x = page ? page_load(dir, id) : doc_load(dir, id);
    if (!x) return TB_ENOTFOUND;
    sprintf(path, "Details/Detail%03d", index);
    char *v = u8dup(value); x_set(x, path, v); free(v);
    int rc = page ? page_save(dir, x) : doc_save(dir, x);
    x_free(x);
    return rc;
}

EXPORT int GetDocumentDetails(void *h, const wch *id, int i, wch *o, int n) { GET_T(h); return detail_get(t, ST_ARCHIVE, 0, id, i, o, n); }
EXPORT int SetDocumentDetails(void *h, const wch *id, int i, const wch *v) { GET_T(h); return detail_set(t, ST_ARCHIVE, 0, id, i, v); }
EXPORT int GetPageDetails(void *h, const wch *id, int i, wch *o, int n) { GET_T(h); return detail_get(t, ST_ARCHIVE, 1, id, i, o, n); }
EXPORT int SetPageDetails(void *h, const wch *id, int i, const wch *v) { GET_T(h); return detail_set(t, ST_ARCHIVE, 1, id, i, v); }
EXPORT int IntTrashbox_GetDocumentDetails(void *h, const wch *id, int i, wch *o, int n) { GET_T(h); return detail_get(t, ST_TRASH, 0, id, i, o, n); }
EXPORT int IntTrashbox_SetDocumentDetails(void *h, const wch *id, int i, const wch *v) { GET_T(h); return detail_set(t, ST_TRASH, 0, id, i, v); }
EXPORT int IntTrashbox_GetPageDetails(void *h, const wch *id, int i, wch *o, int n) { GET_T(h); return detail_get(t, ST_TRASH, 1, id, i, o, n); }

/* ---------- import ---------- */
static void add_input(tb_t *t, const char *doc, const char *path, const char *type, int result) {
    pthread_mutex_lock(&g_mu);
    t->inp = realloc(t->inp, (t->ninp + 1) * sizeof *t->inp);
    input_t *e = &t->inp[t->ninp++];
    memset(e, 0, sizeof *e);
    snprintf(e->doc, sizeof e->doc, "%s", doc); snprintf(e->path, sizeof e->path, "%s", path);
    snprintf(e->type, sizeof e->type, "%s", type);
    e->progress = result == TB_OK ? 100 : 0; e->result = result;
    if (result) snprintf(e->err, sizeof e->err, "import failed (%d)", result);
    pthread_mutex_unlock(&g_mu);
}

EXPORT int AddSinglePageDocument(void *h, const wch *wpath, const wch *wtype, wch *docid, int n, int async) {
    GET_T(h); GET_DIR(ST_ARCHIVE);
    char path[4096], type[260]; u8cpy(path, sizeof path, wpath); u8cpy(type, sizeof type, wtype); fixpath(path);
    img_t **pages = NULL; int np = 0;
    int rc = img_load(path, &pages, &np, 0);
    char id[64] = "";
    if (rc == TB_OK) {
        const char **pids = calloc(np, sizeof *pids);
        char (*buf)[64] = calloc(np, 64);
        for (int i = 0; i < np && rc == TB_OK; i++) { rc = page_create(dir, pages[i], path, buf[i]); pids[i] = buf[i]; }
        if (rc == TB_OK) { /* named after the file, without folder and extension */
            const char *base = strrchr(path, '/') ? strrchr(path, '/') + 1 : path;
            char name[1024]; snprintf(name, sizeof name, "%s", base);
            char *dot = strrchr(name, '.'); if (dot && dot != name) *dot = 0;
            rc = doc_create(dir, name, type, pids, np, -1, id, 0);
        }
        free(pids); free(buf);
        for (int i = 0; i < np; i++) img_free(pages[i]);
        free(pages);
    }
    if (async) add_input(t, id, path, type, rc);
    return rc ? rc : put16(docid, n, id);
}

static int shm_import(void *h, const wch *wname, int w, int hgt, int mode, int dpi, wch *pid, int n) {
    GET_T(h); GET_DIR(ST_ARCHIVE);
    if (w <= 0 || hgt <= 0 || mode < 1 || mode > 3) return TB_EARG;
    char name[300], shm[310], src[320]; u8cpy(name, sizeof name, wname);
    snprintf(shm, sizeof shm, "/%s", name);
    int ch = mode == 1 ? 3 : 1;
    size_t stride = ((size_t)w * ch + 3) & ~(size_t)3, need = stride * hgt;
    int fd = shm_open(shm, O_RDONLY, 0);
    if (fd < 0) return TB_ENOTFOUND;
    struct stat s;
    if (fstat(fd, &s) || (size_t)s.st_size < need) { close(fd); return TB_EIO; }
    unsigned char *m = mmap(NULL, need, PROT_READ, MAP_SHARED, fd, 0);
    close(fd);
    if (m == MAP_FAILED) return TB_EIO;
    img_t *im = img_new(w, hgt, ch);
    im->mode = mode; if (dpi > 0) im->dpi = dpi;
    for (int y = 0; y < hgt; y++) {
        const unsigned char *r = m + y * stride; unsigned char *o = im->px + (size_t)y * w * ch;
        if (ch == 1) memcpy(o, r, w);
        else for (int x = 0; x < w; x++) { o[x * 3] = r[x * 3 + 2]; o[x * 3 + 1] = r[x * 3 + 1]; o[x * 3 + 2] = r[x * 3]; }
    }
    munmap(m, need);
    char id[64];
    snprintf(src, sizeof src, "SharedMem:%s", name);
    int rc = page_create(dir, im, src, id);
    img_free(im);
    return rc ? rc : put16(pid, n, id);
}

EXPORT int ImportSinglePageFromExternalSharedMem(void *h, const wch *name, int w, int hh, int mode, wch *pid, int n) { return shm_import(h, name, w, hh, mode, 0, pid, n); }
EXPORT int ImportSinglePageFromExternalSharedMem2(void *h, const wch *name, int w, int hh, int mode, int dpi, wch *pid, int n) { return shm_import(h, name, w, hh, mode, dpi, pid, n); }

EXPORT int AddSinglePageDocumentFromExistingPage(void *h, const wch *wpid, wch *docid, int n) {
    GET_T(h); GET_DIR(ST_ARCHIVE);
    char pid[256], id[64]; u8cpy(pid, sizeof pid, wpid);
    xnode *pg = page_load(dir, pid); if (!pg) return TB_ENOTFOUND; x_free(pg);
    const char *p = pid;
    int rc = doc_create(dir, "", "", &p, 1, -1, id, 0);
    return rc ? rc : put16(docid, n, id);
}

EXPORT int AppendPageToDocumentFromExistingPage(void *h, const wch *wpid, const wch *wdoc) {
    GET_T(h); GET_DIR(ST_ARCHIVE);
    char pid[256], did[256]; u8cpy(pid, sizeof pid, wpid); u8cpy(did, sizeof did, wdoc);
    xnode *pg = page_load(dir, pid); if (!pg) return TB_ENOTFOUND; x_free(pg);
    xnode *doc = doc_load(dir, did); if (!doc) return TB_ENOTFOUND;
    char ts[40]; now_ts(ts);
    x_add(x_path(doc, "Pages", 1), "Page", pid); x_set(doc, "Modified", ts);
    int rc = doc_save(dir, doc); x_free(doc);
    return rc;
}

EXPORT int IsAsyncTaskReady(void *h, const wch *task, int *ready) {
    GET_T(h); char id[256]; u8cpy(id, sizeof id, task);
    for (int i = 0; i < t->ninp; i++) if (!strcmp(t->inp[i].doc, id)) { *ready = 1; return TB_OK; } /* imports run synchronously */
    return TB_ENOTFOUND;
}

EXPORT int GetInputProgress(void *h, int i, wch *doc, int ndoc, wch *path, int npath, wch *type, int ntype, int *progress, int *result, wch *err, int nerr) {
    GET_T(h);
    pthread_mutex_lock(&g_mu);
    int rc = TB_ENOTFOUND;
    if (i >= 0 && i < t->ninp) {
        input_t *e = &t->inp[i];
        *progress = e->progress; *result = e->result;
        rc = put16(doc, ndoc, e->doc);
        if (!rc) rc = put16(path, npath, e->path);
        if (!rc) rc = put16(type, ntype, e->type);
        if (!rc) rc = put16(err, nerr, e->err);
    }
    pthread_mutex_unlock(&g_mu);
    return rc;
}

/* ---------- workspace updates: 0/4 new document at index (-1 = end), 1 replace a document's
 * info and pages, 2 delete a document, 3 change a document's info only ---------- */
EXPORT int WSUpdate_Begin(void *h, int type, int index) {
    GET_T(h);
    if (t->archive < 0) return TB_ENOARCHIVE;
    if (type < 0 || type > 4) return TB_EARG;
    t->ws_active = 1; t->ws_type = type; t->ws_index = index; t->ws_hasinfo = 0; t->ws_n = 0;
    return TB_OK;
}

EXPORT int WSUpdate_SetDocInfo(void *h, const wch *id, const wch *ver, const wch *type, const wch *name, const wch *cre, const wch *mod) {
    GET_T(h);
    if (!t->ws_active) return TB_ERR;
    u8cpy(t->ws_id, sizeof t->ws_id, id); u8cpy(t->ws_ver, sizeof t->ws_ver, ver);
    u8cpy(t->ws_type_s, sizeof t->ws_type_s, type); u8cpy(t->ws_name, sizeof t->ws_name, name);
    u8cpy(t->ws_cre, sizeof t->ws_cre, cre); u8cpy(t->ws_mod, sizeof t->ws_mod, mod);
    t->ws_hasinfo = 1;
    return TB_OK;
}

EXPORT int WSUpdate_AddPage(void *h, const wch *pid, const wch *src, const wch *cre, const wch *mod) {
    GET_T(h);
    if (!t->ws_active) return TB_ERR;
    if (t->ws_n == t->ws_cap) { t->ws_cap = t->ws_cap ? t->ws_cap * 2 : 16; t->ws_pages = realloc(t->ws_pages, t->ws_cap * sizeof *t->ws_pages); }
    wspage_t *p = &t->ws_pages[t->ws_n++];
    u8cpy(p->id, sizeof p->id, pid); u8cpy(p->src, sizeof p->src, src); u8cpy(p->cre, sizeof p->cre, cre); u8cpy(p->mod, sizeof p->mod, mod);
    return TB_OK;
}

EXPORT int WSUpdate_Abort(void *h) { GET_T(h); if (!t->ws_active) return TB_ERR; t->ws_active = 0; return TB_OK; }

EXPORT int WSUpdate_Commit(void *h, wch *out, int n) {
    GET_T(h); GET_DIR(ST_ARCHIVE);
    if (!t->ws_active) return TB_ERR;
    t->ws_active = 0;
    if (!t->ws_hasinfo) return TB_EARG;
    int type = t->ws_type, rc = TB_OK;
    char ts[40]; now_ts(ts);
    if (type == 2) { rc = doc_remove(dir, t->ws_id, 0); return rc ? rc : put16(out, n, t->ws_id); }
    for (int i = 0; i < t->ws_n; i++) { /* every page must exist; given source/timestamps are stored */
        xnode *pg = page_load(dir, t->ws_pages[i].id);
        if (!pg) return TB_ENOTFOUND;
        wspage_t *p = &t->ws_pages[i]; int ch = 0;
        if (*p->src && strcmp(p->src, x_get(pg, "Source"))) { x_set(pg, "Source", p->src); ch = 1; }
        if (*p->cre && strcmp(p->cre, x_get(pg, "Created"))) { x_set(pg, "Created", p->cre); ch = 1; }
        if (*p->mod && strcmp(p->mod, x_get(pg, "Modified"))) { x_set(pg, "Modified", p->mod); ch = 1; }
        if (ch) page_save(dir, pg);
        x_free(pg);
    }
    xnode *doc;
    if (type == 0 || type == 4) {
        if (!*t->ws_id) new_id(t->ws_id);
        if (!valid_id(t->ws_id)) return TB_EARG;
        xnode *db = db_load(dir);
        if (db_find(db, t->ws_id) >= 0) { x_free(db); return TB_EARG; }
        doc = doc_new(t->ws_id, t->ws_ver, t->ws_type_s, t->ws_name, t->ws_cre, t->ws_mod);
        for (int i = 0; i < t->ws_n; i++) x_add(x_path(doc, "Pages", 1), "Page", t->ws_pages[i].id);
        rc = doc_save(dir, doc);
        if (!rc) { x_insert(x_path(db, "Documents", 1), t->ws_index, "Doc", t->ws_id); rc = db_save(dir, db); }
        x_free(db);
    } else {
        doc = doc_load(dir, t->ws_id);
        if (!doc) return TB_ENOTFOUND;
        if (*t->ws_ver) x_set(doc, "Version", t->ws_ver);
        x_set(doc, "DocType", t->ws_type_s); x_set(doc, "Name", t->ws_name);
        if (*t->ws_cre) x_set(doc, "Created", t->ws_cre);
        x_set(doc, "Modified", ts);
        if (type == 1) {
            xnode *pages = x_path(doc, "Pages", 1);
            while (pages->nkids) x_remove(pages, 0);
            for (int i = 0; i < t->ws_n; i++) x_add(pages, "Page", t->ws_pages[i].id);
        }
        rc = doc_save(dir, doc);
    }
    x_free(doc);
    return rc ? rc : put16(out, n, t->ws_id);
}

EXPORT int UpdatePageRotation(void *h, const wch *wdoc, const wch *wpid, int angle) {
    GET_T(h); GET_DIR(ST_ARCHIVE);
    char pid[256], ts[40]; u8cpy(pid, sizeof pid, wpid); (void)wdoc;
    xnode *pg = page_load(dir, pid); if (!pg) return TB_ENOTFOUND;
    now_ts(ts); seti(pg, "Rotation", ((angle % 360) + 360) % 360); x_set(pg, "Modified", ts);
    int rc = page_save(dir, pg); x_free(pg);
    return rc;
}

/* ---------- page images ---------- */
/* image type: "FULL" = stored size; "PREVIEWn" = fitted into the box of setting
 * Workspace|PreviewSizes|Size<n> when set, else 1/n of the full size */
static int type_size(tb_t *t, const char *type, int W, int Hh, int *w, int *h) {
    if (!strcmp(type, "FULL")) { *w = W; *h = Hh; return TB_OK; }
    if (strncmp(type, "PREVIEW", 7) || atoi(type + 7) < 1) return TB_EARG;
    int n = atoi(type + 7), box = 0; char k[64], v[64];
    sprintf(k, "Workspace|PreviewSizes|Size%d", n);
    if (t->archive >= 0 && setting_get(t, 0, k, v, sizeof v) == TB_OK) box = atoi(v);
    double sc = box > 0 ? (double)box / (W > Hh ? W : Hh) : 1.0 / n;
    if (sc > 1) sc = 1;
    *w = (int)(W * sc + 0.5); *h = (int)(Hh * sc + 0.5);
    if (*w < 1) *w = 1;
    if (*h < 1) *h = 1;
    return TB_OK;
}

/* the area of a W x H page that its stored edits keep, in the unrotated page's pixels: the cut region
 * (Detail007 "angle#x#y#width#height" as TorriMex's SetCutRegion stores it; "0#0#0#0#0" or empty = none;
 * the angle, a fine rotation, is not applied), then border removal (Detail002: pixels trimmed from each edge) */
static void edit_area(xnode *pg, int W, int H, int *x, int *y, int *w, int *h) {
    const char *cut = x_get(pg, "Details/Detail007");
    int a, cx, cy, cw, ch;
    *x = 0; *y = 0; *w = W; *h = H;
    if (cut && sscanf(cut, "%d#%d#%d#%d#%d", &a, &cx, &cy, &cw, &ch) == 5 && cw > 0 && ch > 0) {
        if (cx < 0) { cw += cx; cx = 0; }
        if (cy < 0) { ch += cy; cy = 0; }
        if (cx + cw > W) cw = W - cx;
        if (cy + ch > H) ch = H - cy;
        if (cw > 0 && ch > 0) { *x = cx; *y = cy; *w = cw; *h = ch; }
    }
    int b = geti(pg, "Details/Detail002");
    if (b > (*w - 1) / 2) b = (*w - 1) / 2;
    if (b > (*h - 1) / 2) b = (*h - 1) / 2;
    if (b > 0) { *x += b; *y += b; *w -= 2 * b; *h -= 2 * b; }
}

/* applies a page's stored edits (not its rotation) to its image: the kept area (edit_area), gamma
 * (Detail003: steps, each multiplies gamma by 1.1, positive = brighter) and saturation (Detail004: steps
 * of 10 %, -10 = grey); returns the edited image (a new one, im freed, when the area is smaller) */
static img_t *page_edits(xnode *pg, img_t *im) {
    int x, y, w, h, gs = geti(pg, "Details/Detail003"), ss = geti(pg, "Details/Detail004");
    edit_area(pg, im->w, im->h, &x, &y, &w, &h);
    if (w != im->w || h != im->h) {
        img_t *c = img_new(w, h, im->ch);
        c->dpi = im->dpi; c->mode = im->mode;
        for (int r = 0; r < h; r++) memcpy(c->px + (size_t)r * w * im->ch, im->px + ((size_t)(y + r) * im->w + x) * im->ch, (size_t)w * im->ch);
        img_free(im); im = c;
    }
    size_t n = (size_t)im->w * im->h;
    if (gs) {
        unsigned char lut[256];
        for (int i = 0; i < 256; i++) lut[i] = (unsigned char)(255.0 * pow(i / 255.0, 1.0 / pow(1.1, gs)) + 0.5);
        for (size_t i = 0; i < n * im->ch; i++) im->px[i] = lut[im->px[i]];
    }
    if (ss && im->ch == 3) {
        double f = ss < -10 ? 0 : 1 + ss / 10.0;
        for (unsigned char *p = im->px; p < im->px + n * 3; p += 3) {
            double g = 0.299 * p[0] + 0.587 * p[1] + 0.114 * p[2];
            for (int c = 0; c < 3; c++) { double v = g + (p[c] - g) * f; p[c] = v < 0 ? 0 : v > 255 ? 255 : (unsigned char)(v + 0.5); }
        }
    }
    return im;
}

static int image_info(void *h, int st, const wch *wpid, const wch *wtype, int *w, int *hh, int *size, int *dpi, int *rot, int *mode) {
    GET_T(h); GET_DIR(st);
    char pid[256], type[64]; u8cpy(pid, sizeof pid, wpid); u8cpy(type, sizeof type, wtype);
    xnode *pg = page_load(dir, pid); if (!pg) return TB_ENOTFOUND;
    int ex, ey, ew, eh; edit_area(pg, geti(pg, "Width"), geti(pg, "Height"), &ex, &ey, &ew, &eh);
    int rc = type_size(t, type, ew, eh, w, hh);
    if (!rc) {
        *size = *w * *hh * 3; *dpi = geti(pg, "Resolution"); *rot = geti(pg, "Rotation");
        if (mode) *mode = geti(pg, "Colormode");
    }
    x_free(pg);
    return rc;
}

EXPORT int GetImageInfo(void *h, const wch *p, const wch *ty, int *w, int *hh, int *s, int *d, int *r) { return image_info(h, ST_ARCHIVE, p, ty, w, hh, s, d, r, NULL); }
EXPORT int GetImageInfo2(void *h, const wch *p, const wch *ty, int *w, int *hh, int *s, int *d, int *r, int *m) { return image_info(h, ST_ARCHIVE, p, ty, w, hh, s, d, r, m); }
EXPORT int IntTrashbox_GetImageInfo(void *h, const wch *p, const wch *ty, int *w, int *hh, int *s, int *d, int *r) { return image_info(h, ST_TRASH, p, ty, w, hh, s, d, r, NULL); }
EXPORT int IntClipboard_GetImageInfo(void *h, const wch *p, const wch *ty, int *w, int *hh, int *s, int *d, int *r) { return image_info(h, ST_CLIP, p, ty, w, hh, s, d, r, NULL); }

static int page_image(const char *dir, const char *pid, img_t **out) {
    xnode *pg = page_load(dir, pid); if (!pg) return TB_ENOTFOUND;
    char f[4400]; page_file(dir, pid, "png", f);
    img_t **pp = NULL; int n = 0;
    int rc = img_load(f, &pp, &n, 1);
    if (rc == TB_OK) {
        *out = pp[0]; free(pp);
        (*out)->dpi = geti(pg, "Resolution") > 0 ? geti(pg, "Resolution") : (*out)->dpi;
        (*out)->mode = geti(pg, "Colormode") ? geti(pg, "Colormode") : (*out)->mode;
        *out = page_edits(pg, *out);
    } else if (rc == TB_ENOTFOUND) rc = TB_EIO;
    x_free(pg);
    return rc;
}

/* writes the page at the type's size into a locked 24 bpp bitmap: bytes R,G,B, stride padded to 4 */
static int image_data(void *h, int st, const wch *wpid, const wch *wtype, unsigned char *buf, int max) {
    GET_T(h); GET_DIR(st);
    char pid[256], type[64]; u8cpy(pid, sizeof pid, wpid); u8cpy(type, sizeof type, wtype);
    if (!buf) return TB_EARG;
    img_t *im; int rc = page_image(dir, pid, &im), w, hh;
    if (rc) return rc;
    rc = type_size(t, type, im->w, im->h, &w, &hh);
    if (!rc && (long long)w * hh * 3 > max) rc = TB_EBUFFER;
    if (!rc) {
        img_t *s = (w == im->w && hh == im->h) ? im : img_scale(im, w, hh);
        img_to_rgb24(s, buf);
        if (s != im) img_free(s);
    }
    img_free(im);
    return rc;
}

EXPORT int GetImageData(void *h, const wch *p, const wch *ty, unsigned char *b, int m) { return image_data(h, ST_ARCHIVE, p, ty, b, m); }
EXPORT int IntTrashbox_GetImageData(void *h, const wch *p, const wch *ty, unsigned char *b, int m) { return image_data(h, ST_TRASH, p, ty, b, m); }
EXPORT int IntClipboard_GetImageData(void *h, const wch *p, const wch *ty, unsigned char *b, int m) { return image_data(h, ST_CLIP, p, ty, b, m); }

/* reads an image file: its own size in w/h, the picture scaled to the buffer's size */
EXPORT int GetImageDirect(void *h, const wch *wpath, unsigned char *buf, unsigned bw, unsigned bh, int max, int *w, int *hh) {
    GET_T(h); (void)t;
    char path[4096]; u8cpy(path, sizeof path, wpath); fixpath(path);
    img_t **pp = NULL; int n = 0;
    int rc = img_load(path, &pp, &n, 1);
    if (rc) return rc;
    img_t *im = pp[0]; free(pp);
    *w = im->w; *hh = im->h;
    if (buf && bw > 0 && bh > 0) {
        if ((long long)bw * bh * 3 > max) rc = TB_EBUFFER;
        else { img_t *s = img_scale(im, bw, bh); img_to_rgb24(s, buf); img_free(s); }
    }
    img_free(im);
    return rc;
}

/* ---------- export ---------- */
static void add_export(tb_t *t, const char *doc, int count, int result, const char *file) {
    pthread_mutex_lock(&g_mu);
    t->exp = realloc(t->exp, (t->nexp + 1) * sizeof *t->exp);
    export_t *e = &t->exp[t->nexp++];
    memset(e, 0, sizeof *e);
    snprintf(e->doc, sizeof e->doc, "%s", doc); snprintf(e->file, sizeof e->file, "%s", file);
    e->count = count; e->cur = result == TB_OK ? count : 0; e->progress = result == TB_OK ? 100 : 0; e->result = result;
    pthread_mutex_unlock(&g_mu);
}

static int jpeg_quality(tb_t *t, const char *key) {
    char v[64];
    if (setting_get(t, 1, key, v, sizeof v) == TB_OK && !strncmp(v, "JPG", 3) && atoi(v + 3) >= 1 && atoi(v + 3) <= 10) return atoi(v + 3) * 10;
    return 85;
}

/* loads a document's pages, each with its stored edits and turned by its stored rotation (counter-clockwise, as shown) */
static int doc_images(const char *dir, const char *id, img_t ***out, int *n) {
    xnode *doc = doc_load(dir, id);
    if (!doc) return TB_ENOTFOUND;
    int np = doc_npages(doc), rc = TB_OK;
    img_t **pp = calloc(np ? np : 1, sizeof *pp);
    for (int i = 0; i < np && rc == TB_OK; i++) {
        rc = page_image(dir, doc_page(doc, i), &pp[i]);
        xnode *pg = rc ? NULL : page_load(dir, doc_page(doc, i));
        int rot = pg ? geti(pg, "Rotation") : 0;
        x_free(pg);
        if (!rc && rot % 360) { img_t *r = img_rotate(pp[i], 360 - rot % 360); img_free(pp[i]); pp[i] = r; }
    }
    x_free(doc);
    if (rc) { for (int i = 0; i < np; i++) img_free(pp[i]); free(pp); return rc; }
    *out = pp; *n = np;
    return TB_OK;
}

/* formats: 0 TIFF, 1 JPEG, 2 PNG, 3 PDF+ (no OCR here), 4 PDF; +100 overwrites an existing file,
 * otherwise "<name>_N.<ext>" is used. JPEG/PNG of several pages: "<name>_0001.<ext>", ... */
EXPORT int ExportDocument(void *h, const wch *wdoc, const wch *wtarget, int format) {
    GET_T(h); GET_DIR(ST_ARCHIVE);
    char doc[256], target[4096], file[4200]; u8cpy(doc, sizeof doc, wdoc); u8cpy(target, sizeof target, wtarget); fixpath(target);
    int base = format % 100, over = format >= 100;
    if (format < 0 || base > 4) return TB_EARG;
    img_t **pp = NULL; int n = 0;
    int rc = doc_images(dir, doc, &pp, &n);
    if (!rc && n == 0) rc = TB_ENOTFOUND;
    char stem[4096], ext[32] = "";
    snprintf(stem, sizeof stem, "%s", target);
    char *dot = strrchr(stem, '.');
    if (dot && !strchr(dot, '/')) { snprintf(ext, sizeof ext, "%s", dot); *dot = 0; }
    else snprintf(ext, sizeof ext, "%s", base == 0 ? ".tif" : base == 1 ? ".jpg" : base == 2 ? ".png" : ".pdf");
    int multi = (base == 1 || base == 2) && n > 1;
    snprintf(file, sizeof file, multi ? "%s_0001%s" : "%s%s", stem, ext);
    for (int k = 1; !rc && !over && file_exists(file); k++) {
        char s2[4200]; snprintf(s2, sizeof s2, "%.4080s_%d", stem, k);
        snprintf(file, sizeof file, multi ? "%s_0001%s" : "%s%s", s2, ext);
        if (!file_exists(file)) { snprintf(stem, sizeof stem, "%s", s2); break; }
    }
    if (!rc) {
        char cc[64] = "LZW", cg[64] = "LZW", cb[64] = "FAXG4";
        if (base == 0) {
            setting_get(t, 1, "Workspace|Export|Compression|Color", cc, sizeof cc);
            setting_get(t, 1, "Workspace|Export|Compression|Greyscale", cg, sizeof cg);
            setting_get(t, 1, "Workspace|Export|Compression|BW", cb, sizeof cb);
            rc = img_save_tiff(file, pp, n, cc, cg, cb);
        } else if (base >= 3) rc = img_save_pdf(file, pp, n, jpeg_quality(t, "Workspace|ExportPDF|Compression"));
        else for (int i = 0; i < n && !rc; i++) {
            char f[4200];
            if (multi) snprintf(f, sizeof f, "%s_%04d%s", stem, i + 1, ext); else snprintf(f, sizeof f, "%s", file);
            rc = base == 1 ? img_save_jpeg(f, pp[i], jpeg_quality(t, "Workspace|Export|Compression|Color")) : img_save_png(f, pp[i], 6);
        }
    }
    for (int i = 0; i < n; i++) img_free(pp[i]);
    free(pp);
    add_export(t, doc, n, rc, rc ? "" : file);
    return rc;
}

EXPORT int GetExportProgress(void *h, int i, wch *doc, int ndoc, int *progress, int *cur, int *count, int *result, wch *file, int nfile) {
    GET_T(h);
    pthread_mutex_lock(&g_mu);
    int rc = TB_ENOTFOUND;
    if (i == -1) { free(t->exp); t->exp = NULL; t->nexp = 0; rc = TB_OK; }
    else if (i >= 0 && i < t->nexp) {
        export_t *e = &t->exp[i];
        *progress = e->progress; *cur = e->cur; *count = e->count; *result = e->result;
        rc = put16(doc, ndoc, e->doc);
        if (!rc) rc = put16(file, nfile, e->file);
    }
    pthread_mutex_unlock(&g_mu);
    return rc;
}

/* writes each page image with its stored edits, unrotated, as <folder>/<pageid>.png; returns the page count */
EXPORT int ExtractDocument(void *h, const wch *wdoc, const wch *wfolder) {
    GET_T(h); GET_DIR(ST_ARCHIVE);
    char id[256], folder[4096]; u8cpy(id, sizeof id, wdoc); u8cpy(folder, sizeof folder, wfolder); fixpath(folder);
    xnode *doc = doc_load(dir, id); if (!doc) return TB_ENOTFOUND;
    int rc = TB_OK, n = doc_npages(doc);
    for (int i = 0; i < n && !rc; i++) {
        img_t *im; char f[4400];
        rc = page_image(dir, doc_page(doc, i), &im);
        if (!rc) { snprintf(f, sizeof f, "%s/%s.png", folder, doc_page(doc, i)); rc = img_save_png(f, im, 6); img_free(im); }
    }
    x_free(doc);
    return rc ? rc : n;
}

EXPORT int PrintDocument(void *h, const wch *d, const wch *p, int c, int f, int to) { GET_T(h); (void)t; (void)d; (void)p; (void)c; (void)f; (void)to; return TB_EUNSUPPORTED; }

/* writes each page of a TIFF file as <dir>/<name>_NNNN.tif; returns the page count */
EXPORT int IntSplitTiffFile(void *h, const wch *wsrc, const wch *wdir) {
    GET_T(h); (void)t;
    char src[4096], dir[4096]; u8cpy(src, sizeof src, wsrc); u8cpy(dir, sizeof dir, wdir); fixpath(src); fixpath(dir);
    img_t **pp = NULL; int n = 0;
    int rc = img_load(src, &pp, &n, 0);
    if (rc) return rc;
    const char *base = strrchr(src, '/') ? strrchr(src, '/') + 1 : src;
    char stem[1024]; snprintf(stem, sizeof stem, "%s", base);
    char *dot = strrchr(stem, '.'); if (dot && dot != stem) *dot = 0;
    for (int i = 0; i < n && !rc; i++) {
        char f[5200]; snprintf(f, sizeof f, "%s/%s_%04d.tif", dir, stem, i + 1);
        rc = img_save_tiff(f, &pp[i], 1, "LZW", "LZW", "FAXG4");
    }
    for (int i = 0; i < n; i++) img_free(pp[i]);
    free(pp);
    return rc ? rc : n;
}

/* ---------- trash box ---------- */
static int copy_to(void *h, int st, const wch *wdoc, wch *out, int n) {
    GET_T(h); GET_DIR(ST_ARCHIVE);
    char to[4200], id[256], nid[64]; store_dir(t, st, to); u8cpy(id, sizeof id, wdoc);
    xnode *db = db_load(dir); int found = db_find(db, id) >= 0; x_free(db);
    if (!found) return TB_ENOTFOUND;
    int rc = doc_copy(dir, to, id, nid, 0);
    if (!rc && st == ST_TRASH) { /* a trash document is dated when it enters the trash box (auto-delete after X days) */
        xnode *doc = doc_load(to, nid); char ts[40]; now_ts(ts);
        if (doc) { x_set(doc, "Created", ts); x_set(doc, "Modified", ts); rc = doc_save(to, doc); x_free(doc); }
    }
    return rc ? rc : (out ? put16(out, n, nid) : TB_OK);
}

static int page_to(void *h, int st, const wch *wpid) {
    GET_T(h); GET_DIR(ST_ARCHIVE);
    char to[4200], pid[256], np[64], nd[64]; store_dir(t, st, to); u8cpy(pid, sizeof pid, wpid);
    int rc = page_copy(dir, to, pid, np);
    const char *p = np;
    return rc ? rc : doc_create(to, "", "", &p, 1, -1, nd, 0);
}

EXPORT int IntTrashbox_CopyDocumentToTrash(void *h, const wch *d) { return copy_to(h, ST_TRASH, d, NULL, 0); }
EXPORT int IntTrashbox_CopyDocumentToTrash2(void *h, const wch *d, wch *o, int n) { return copy_to(h, ST_TRASH, d, o, n); }
EXPORT int IntTrashbox_CopyPageToTrash(void *h, const wch *p) { return page_to(h, ST_TRASH, p); }
EXPORT int IntClipboard_CopyDocumentToClipboard(void *h, const wch *d) { return copy_to(h, ST_CLIP, d, NULL, 0); }
EXPORT int IntClipboard_CopyPageToClipboard(void *h, const wch *p) { return page_to(h, ST_CLIP, p); }

/* copies a trash/clipboard document (or one page of it) back to the archive; take = remove it from
 * the source store (trash box: restored documents are appended to the list); a pasted clipboard
 * document only carries its pages to the caller: reachable by its identifier, not listed, removed
 * by ArchiveCleanup */
static int bring_back(void *h, int st, int page, const wch *wid, wch *out, int n, int take) {
    GET_T(h); GET_DIR(ST_ARCHIVE);
    char from[4200], id[256], nid[64]; store_dir(t, st, from); u8cpy(id, sizeof id, wid);
    int rc;
    if (!page) {
        xnode *db = db_load(from); int found = db_find(db, id) >= 0; x_free(db);
        if (!found) return TB_ENOTFOUND;
        rc = doc_copy(from, dir, id, nid, !take);
        if (!rc && take) doc_remove(from, id, 1);
    } else {
        char np[64]; rc = page_copy(from, dir, id, np);
        const char *p = np;
        if (!rc) rc = doc_create(dir, "", "", &p, 1, -1, nid, !take);
        if (!rc && take) { /* drop the page from its trash document */
            xnode *db = db_load(from);
            for (int i = 0; db_id(db, i); i++) {
                xnode *doc = doc_load(from, db_id(db, i));
                xnode *pages = doc ? x_path(doc, "Pages", 1) : NULL;
                for (int k = 0; pages && k < pages->nkids; k++)
                    if (pages->kids[k]->text && !strcmp(pages->kids[k]->text, id)) {
                        x_remove(pages, k);
                        if (pages->nkids) doc_save(from, doc); else doc_remove(from, db_id(db, i), 0);
                        break;
                    }
                x_free(doc);
            }
            x_free(db);
            page_delete(from, id);
        }
    }
    return rc ? rc : put16(out, n, nid);
}

EXPORT int IntTrashbox_RestoreDocumentFromTrash(void *h, const wch *d, wch *o, int n) { return bring_back(h, ST_TRASH, 0, d, o, n, 1); }
EXPORT int IntTrashbox_RestorePageFromTrash(void *h, const wch *p, wch *o, int n) { return bring_back(h, ST_TRASH, 1, p, o, n, 1); }
EXPORT int IntClipboard_PasteDocumentFromClipboard(void *h, const wch *d, wch *o, int n) { return bring_back(h, ST_CLIP, 0, d, o, n, 0); }
EXPORT int IntClipboard_PastePageFromClipboard(void *h, const wch *p, wch *o, int n) { return bring_back(h, ST_CLIP, 1, p, o, n, 0); }

static long long du_total;
static int du_cb(const char *p, const struct stat *s, int f, struct FTW *w) { (void)p; (void)w; if (f == FTW_F) du_total += s->st_size; return 0; }

EXPORT int IntTrashbox_GetUsedDiskSpace(void *h, int *mb) { /* in MB, rounded up */
    GET_T(h); char dir[4200]; store_dir(t, ST_TRASH, dir);
    pthread_mutex_lock(&g_mu);
    du_total = 0; nftw(dir, du_cb, 16, FTW_PHYS);
    *mb = (int)((du_total + 1048575) / 1048576);
    pthread_mutex_unlock(&g_mu);
    return TB_OK;
}

static int clear_store(void *h, int st) { GET_T(h); char dir[4200]; store_dir(t, st, dir); rmtree(dir); return TB_OK; }
static int clear_doc(void *h, int st, const wch *wid) { GET_T(h); char dir[4200], id[256]; store_dir(t, st, dir); u8cpy(id, sizeof id, wid); return doc_remove(dir, id, 1); }
EXPORT int IntTrashbox_ClearTrash(void *h) { return clear_store(h, ST_TRASH); }
EXPORT int IntTrashbox_ClearDocument(void *h, const wch *d) { return clear_doc(h, ST_TRASH, d); }
EXPORT int IntClipboard_ClearClipboard(void *h) { return clear_store(h, ST_CLIP); }
EXPORT int IntClipboard_ClearDocument(void *h, const wch *d) { return clear_doc(h, ST_CLIP, d); }

/* ---------- licences: never valid in this stand-in, except the feature a test named ---------- */
EXPORT int TestOnly_AllowFeature(const wch *feature) { u8cpy(g_test_feature, sizeof g_test_feature, feature); return TB_OK; }

/* query "LICFILE|<serial>|<feature>" */
EXPORT int License_Query(void *h, const wch *q, wch *status, int ns, wch *source, int nsrc, wch *until, int nu) {
    GET_T(h); (void)t;
    char query[512]; u8cpy(query, sizeof query, q);
    const char *feat = strrchr(query, '|');
    int test = g_test_feature[0] && feat && !strcmp(feat + 1, g_test_feature);
    int rc = put16(status, ns, test ? "OK|test" : "INVALID|no licence");
    if (!rc) rc = put16(source, nsrc, "");
    if (!rc) rc = put16(until, nu, "");
    return rc;
}

EXPORT int License_CreateOrUpdate(void *h, int type, const wch *sn, const wch *reg, const wch *feat, int state) {
    GET_T(h); (void)t; (void)type; (void)sn; (void)reg; (void)feat; (void)state;
    return TB_ELICENSE; /* nothing is stored */
}

EXPORT int License_GetHashLock(void *h, wch *out, int n) { /* FNV-1a of the machine id */
    GET_T(h); (void)t;
    char id[256] = ""; FILE *f = fopen("/etc/machine-id", "r");
    if (f) { if (!fgets(id, sizeof id, f)) id[0] = 0; fclose(f); }
    if (!id[0]) gethostname(id, sizeof id);
    uint64_t x = 1469598103934665603ULL;
    for (char *p = id; *p && *p != '\n'; p++) { x ^= (unsigned char)*p; x *= 1099511628211ULL; }
    char hex[20]; sprintf(hex, "%016llX", (unsigned long long)x);
    return put16(out, n, hex);
}

/* ---------- hot folders, external snapshots: no watcher in this stand-in ---------- */
EXPORT int StartHotFolderMonitor(void *h, const wch *f) { GET_T(h); (void)t; (void)f; return TB_EUNSUPPORTED; }
EXPORT int StopHotFolderMonitor(void *h) { GET_T(h); (void)t; return TB_EUNSUPPORTED; }
EXPORT int HotFolderFileFound(void *h, wch *p, int n) { GET_T(h); (void)t; (void)p; (void)n; return TB_EUNSUPPORTED; }
EXPORT int Twain_StartHotFolderMonitor(void *h) { GET_T(h); (void)t; return TB_EUNSUPPORTED; }
EXPORT int Twain_StopHotFolderMonitor(void *h) { GET_T(h); (void)t; return TB_EUNSUPPORTED; }
EXPORT int Twain_HotFolderFileFound(void *h, wch *p, int n) { GET_T(h); (void)t; (void)p; (void)n; return TB_EUNSUPPORTED; }
EXPORT int ExternalSharedMemSnapshotReady(void *h, wch *p, int n) { GET_T(h); (void)t; (void)p; (void)n; return TB_EUNSUPPORTED; }
