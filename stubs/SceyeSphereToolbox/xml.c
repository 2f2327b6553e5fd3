/* Stand-in for the native archive engine SceyeSphereToolbox.dll: a small XML tree reader/writer
 * for the archive's own files (documents, pages, settings), tolerant of files re-saved by
 * .NET's XmlDocument (002_ConvertArchiveBase64). */
#include "toolbox.h"
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <ctype.h>
#include <unistd.h>

xnode *x_new(const char *name) {
    xnode *n = calloc(1, sizeof *n);
    n->name = strdup(name);
    return n;
}

void x_free(xnode *n) {
    if (!n) return;
    for (int i = 0; i < n->nkids; i++) x_free(n->kids[i]);
    free(n->kids); free(n->name); free(n->text); free(n);
}

xnode *x_child(xnode *n, const char *name) {
    for (int i = 0; n && i < n->nkids; i++)
        if (strcmp(n->kids[i]->name, name) == 0) return n->kids[i];
    return NULL;
}

xnode *x_insert(xnode *n, int pos, const char *name, const char *text) {
    if (n->nkids == n->cap) {
        n->cap = n->cap ? n->cap * 2 : 8;
        n->kids = realloc(n->kids, n->cap * sizeof *n->kids);
    }
    if (pos < 0 || pos > n->nkids) pos = n->nkids;
    memmove(n->kids + pos + 1, n->kids + pos, (n->nkids - pos) * sizeof *n->kids);
    xnode *c = x_new(name);
    if (text) c->text = strdup(text);
    n->kids[pos] = c;
    n->nkids++;
    return c;
}

xnode *x_add(xnode *n, const char *name, const char *text) { return x_insert(n, -1, name, text); }

void x_remove(xnode *n, int index) {
    if (index < 0 || index >= n->nkids) return;
    x_free(n->kids[index]);
    memmove(n->kids + index, n->kids + index + 1, (n->nkids - index - 1) * sizeof *n->kids);
    n->nkids--;
}

xnode *x_path(xnode *n, const char *path, int create) {
    char seg[256];
    while (n && *path) {
        const char *e = strchr(path, '/');
        size_t l = e ? (size_t)(e - path) : strlen(path);
        if (l >= sizeof seg) return NULL;
        memcpy(seg, path, l); seg[l] = 0;
        xnode *c = x_child(n, seg);
        if (!c && create) c = x_add(n, seg, NULL);
        n = c;
        path += l + (e ? 1 : 0);
    }
    return n;
}

const char *x_get(xnode *n, const char *path) {
    xnode *c = x_path(n, path, 0);
    return c ? (c->text ? c->text : "") : NULL;
}

void x_set(xnode *n, const char *path, const char *text) {
    xnode *c = x_path(n, path, 1);
    if (!c) return;
    free(c->text);
    c->text = strdup(text ? text : "");
}

/* ---- parsing ---- */
typedef struct { const char *p, *end; } pstate;

static void put_utf8(char **o, unsigned cp) {
    unsigned char *u = (unsigned char *)*o;
    if (cp < 0x80) *u++ = cp;
    else if (cp < 0x800) { *u++ = 0xC0 | cp >> 6; *u++ = 0x80 | (cp & 63); }
    else if (cp < 0x10000) { *u++ = 0xE0 | cp >> 12; *u++ = 0x80 | ((cp >> 6) & 63); *u++ = 0x80 | (cp & 63); }
    else { *u++ = 0xF0 | cp >> 18; *u++ = 0x80 | ((cp >> 12) & 63); *u++ = 0x80 | ((cp >> 6) & 63); *u++ = 0x80 | (cp & 63); }
    *o = (char *)u;
}

/* appends the unescaped text [s,e) to *buf */
static void append_text(char **buf, size_t *len, const char *s, const char *e, int raw) {
    *buf = realloc(*buf, *len + (e - s) + 1);
    char *o = *buf + *len;
    while (s < e) {
        if (!raw && *s == '&') {
            const char *semi = memchr(s, ';', e - s);
            if (semi) {
                size_t l = semi - s - 1; const char *ent = s + 1;
                if (l == 2 && !strncmp(ent, "lt", 2)) *o++ = '<';
                else if (l == 2 && !strncmp(ent, "gt", 2)) *o++ = '>';
                else if (l == 3 && !strncmp(ent, "amp", 3)) *o++ = '&';
                else if (l == 4 && !strncmp(ent, "quot", 4)) *o++ = '"';
                else if (l == 4 && !strncmp(ent, "apos", 4)) *o++ = '\'';
                else if (l > 1 && ent[0] == '#')
                    put_utf8(&o, (unsigned)(ent[1] == 'x' ? strtoul(ent + 2, NULL, 16) : strtoul(ent + 1, NULL, 10)));
                else { memcpy(o, s, semi - s + 1); o += semi - s + 1; }
                s = semi + 1;
                continue;
            }
        }
        *o++ = *s++;
    }
    *o = 0;
    *len = o - *buf;
}

static int skip_misc(pstate *ps) { /* skips whitespace, <?..?>, <!--..-->, <!DOCTYPE..> */
    for (;;) {
        while (ps->p < ps->end && isspace((unsigned char)*ps->p)) ps->p++;
        if (ps->end - ps->p >= 2 && ps->p[0] == '<' && ps->p[1] == '?') {
            const char *q = strstr(ps->p, "?>"); if (!q) return -1; ps->p = q + 2;
        } else if (ps->end - ps->p >= 4 && !strncmp(ps->p, "<!--", 4)) {
            const char *q = strstr(ps->p, "-->"); if (!q) return -1; ps->p = q + 3;
        } else if (ps->end - ps->p >= 2 && ps->p[0] == '<' && ps->p[1] == '!' && strncmp(ps->p, "<![CDATA[", 9)) {
            const char *q = strchr(ps->p, '>'); if (!q) return -1; ps->p = q + 1;
        } else return 0;
    }
}

static xnode *parse_elem(pstate *ps) {
    if (ps->p >= ps->end || *ps->p != '<') return NULL;
    const char *s = ++ps->p;
    while (ps->p < ps->end && !isspace((unsigned char)*ps->p) && *ps->p != '>' && *ps->p != '/') ps->p++;
    char *name = strndup(s, ps->p - s);
    xnode *n = x_new(name); free(name);
    /* attributes are skipped */
    while (ps->p < ps->end && *ps->p != '>' && !(*ps->p == '/' && ps->p[1] == '>')) {
        if (*ps->p == '"' || *ps->p == '\'') { const char *q = memchr(ps->p + 1, *ps->p, ps->end - ps->p - 1); if (!q) break; ps->p = q; }
        ps->p++;
    }
    if (ps->p >= ps->end) { x_free(n); return NULL; }
    if (*ps->p == '/') { ps->p += 2; return n; }
    ps->p++;
    char *text = NULL; size_t tlen = 0;
    for (;;) {
        const char *t = ps->p;
        while (ps->p < ps->end && *ps->p != '<') ps->p++;
        if (ps->p > t) append_text(&text, &tlen, t, ps->p, 0);
        if (ps->p >= ps->end) break;
        if (!strncmp(ps->p, "</", 2)) {
            const char *q = strchr(ps->p, '>'); ps->p = q ? q + 1 : ps->end;
            break;
        }
        if (!strncmp(ps->p, "<![CDATA[", 9)) {
            const char *q = strstr(ps->p + 9, "]]>"); if (!q) break;
            append_text(&text, &tlen, ps->p + 9, q, 1); ps->p = q + 3;
            continue;
        }
        if (!strncmp(ps->p, "<!--", 4) || ps->p[1] == '?') { if (skip_misc(ps)) break; continue; }
        xnode *c = parse_elem(ps);
        if (!c) break;
        if (n->nkids == n->cap) { n->cap = n->cap ? n->cap * 2 : 8; n->kids = realloc(n->kids, n->cap * sizeof *n->kids); }
        n->kids[n->nkids++] = c;
    }
    if (n->nkids == 0) n->text = text ? text : NULL;
    else free(text); /* indentation between children */
    return n;
}

xnode *x_load(const char *file) {
    FILE *f = fopen(file, "rb");
    if (!f) return NULL;
    fseek(f, 0, SEEK_END); long sz = ftell(f); fseek(f, 0, SEEK_SET);
    char *buf = malloc(sz + 1);
    size_t got = fread(buf, 1, sz, f); fclose(f);
    buf[got] = 0;
    pstate ps = { buf, buf + got };
    if (got >= 3 && (unsigned char)buf[0] == 0xEF && (unsigned char)buf[1] == 0xBB && (unsigned char)buf[2] == 0xBF) ps.p += 3;
    xnode *n = NULL;
    if (skip_misc(&ps) == 0) n = parse_elem(&ps);
    free(buf);
    return n;
}

/* ---- writing ---- */
static void write_esc(FILE *f, const char *s) {
    for (; *s; s++) {
        if (*s == '<') fputs("&lt;", f);
        else if (*s == '>') fputs("&gt;", f);
        else if (*s == '&') fputs("&amp;", f);
        else fputc(*s, f);
    }
}

static void write_node(FILE *f, xnode *n, int depth) {
    fprintf(f, "%*s<%s>", depth * 2, "", n->name);
    if (n->nkids) {
        fputc('\n', f);
        for (int i = 0; i < n->nkids; i++) write_node(f, n->kids[i], depth + 1);
        fprintf(f, "%*s", depth * 2, "");
    } else if (n->text) write_esc(f, n->text);
    fprintf(f, "</%s>\n", n->name);
}

int x_save(xnode *n, const char *file) {
    char tmp[4200];
    snprintf(tmp, sizeof tmp, "%s.tmp", file);
    FILE *f = fopen(tmp, "wb");
    if (!f) return TB_EIO;
    fputs("<?xml version=\"1.0\" encoding=\"utf-8\"?>\n", f);
    write_node(f, n, 0);
    if (fclose(f) != 0 || rename(tmp, file) != 0) { unlink(tmp); return TB_EIO; }
    return TB_OK;
}
