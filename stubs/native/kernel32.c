/*
 * Stand-in for Windows' kernel32.dll, so that the program's kernel32 declarations work under
 * Mono on Linux (Mono loads Lib "kernel32" as libkernel32.so from the exe's folder).
 *
 * Provides:
 *   GetPrivateProfileStringW, WritePrivateProfileStringW  - INI files, as Windows documents them
 *   GlobalAddAtom, GlobalDeleteAtom                        - a reference-counted atom table
 *
 * Strings arrive as UTF-8 (Mono marshals the program's strings, Declare Unicode included, that
 * way), and the buffer of GetPrivateProfileStringW is read back as UTF-8, so counts returned to
 * the caller are counted in characters. The buffer Mono hands over is only as many bytes as
 * the UTF-8 of the string passed in, so output is also cut to nSize bytes, at a character
 * boundary; for plain ASCII this is exactly Windows' truncation.
 *
 * Limits against Windows: section and key names are compared case-insensitively for ASCII
 * letters only; files are read and written as UTF-8 (a UTF-8 BOM is skipped); a file name
 * without a folder is taken relative to the current directory, not the Windows folder.
 */
#include <ctype.h>
#include <errno.h>
#include <pthread.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

static pthread_mutex_t ini_lock = PTHREAD_MUTEX_INITIALIZER;
static pthread_mutex_t atom_lock = PTHREAD_MUTEX_INITIALIZER;

/* ---------- INI file as a list of lines ---------- */

typedef struct {
    char **line;
    int n, cap;
    int crlf;          /* file used CRLF line ends; writes keep them */
} ini_t;

static void ini_add(ini_t *f, int at, char *s)
{
    if (f->n == f->cap) {
        f->cap = f->cap ? f->cap * 2 : 32;
        f->line = realloc(f->line, f->cap * sizeof(char *));
    }
    memmove(f->line + at + 1, f->line + at, (f->n - at) * sizeof(char *));
    f->line[at] = s;
    f->n++;
}

static void ini_del(ini_t *f, int at)
{
    free(f->line[at]);
    memmove(f->line + at, f->line + at + 1, (f->n - at - 1) * sizeof(char *));
    f->n--;
}

static void ini_free(ini_t *f)
{
    for (int i = 0; i < f->n; i++) free(f->line[i]);
    free(f->line);
}

/* Loads the file; returns 0 if read, 1 if it does not exist (f empty), -1 on other errors. */
static int ini_load(const char *path, ini_t *f)
{
    memset(f, 0, sizeof *f);
    FILE *fp = fopen(path, "rb");
    if (!fp) return errno == ENOENT ? 1 : -1;
    size_t len = 0, cap = 4096;
    char *buf = malloc(cap), *p;
    size_t r;
    while ((r = fread(buf + len, 1, cap - len - 1, fp)) > 0) {
        len += r;
        if (cap - len < 2) buf = realloc(buf, cap *= 2);
    }
    fclose(fp);
    buf[len] = 0;
    p = buf;
    if (len >= 3 && !memcmp(p, "\xEF\xBB\xBF", 3)) p += 3;
    f->crlf = strstr(p, "\r\n") != NULL;
    while (*p) {
        size_t l = strcspn(p, "\r\n");
        ini_add(f, f->n, strndup(p, l));
        p += l;
        if (*p == '\r') p++;
        if (*p == '\n') p++;
    }
    free(buf);
    return 0;
}

static int ini_save(const char *path, const ini_t *f)
{
    FILE *fp = fopen(path, "wb");
    if (!fp) return 0;
    for (int i = 0; i < f->n; i++)
        fprintf(fp, "%s%s", f->line[i], f->crlf ? "\r\n" : "\n");
    return fclose(fp) == 0;
}

#define BLANK " \t"

/* Start and length of s with surrounding blanks removed. */
static const char *trim(const char *s, size_t len, size_t *outlen)
{
    while (len && strchr(BLANK, *s) && *s) { s++; len--; }
    while (len && (s[len - 1] == ' ' || s[len - 1] == '\t')) len--;
    *outlen = len;
    return s;
}

/* If line i is "[name]", copies the trimmed name (malloc'd) to *name. */
static int is_section(const char *line, char **name)
{
    line += strspn(line, BLANK);
    if (*line != '[') return 0;
    line++;
    size_t l = strcspn(line, "]"), tl;
    const char *s = trim(line, l, &tl);
    *name = strndup(s, tl);
    return 1;
}

/* If the line is a key line, gives the trimmed key and, when present, the value after '='. */
static int is_key(const char *line, const char **key, size_t *klen, const char **val, size_t *vlen)
{
    const char *s = line + strspn(line, BLANK);
    if (!*s || *s == ';' || *s == '[') return 0;
    const char *eq = strchr(s, '=');
    *key = trim(s, eq ? (size_t)(eq - s) : strlen(s), klen);
    if (eq) {
        *val = trim(eq + 1, strlen(eq + 1), vlen);
        if (*vlen >= 2 && ((*val)[0] == '"' || (*val)[0] == '\'') && (*val)[*vlen - 1] == (*val)[0]) {
            (*val)++;
            *vlen -= 2;
        }
    } else {
        *val = "";
        *vlen = 0;
    }
    return 1;
}

static int name_eq(const char *a, size_t alen, const char *b)
{
    return strlen(b) == alen && strncasecmp(a, b, alen) == 0;
}

/* Index of the header of the first section called name, or -1; *end gets the line after it. */
static int find_section(const ini_t *f, const char *name, int from, int *end)
{
    for (int i = from; i < f->n; i++) {
        char *sn;
        if (!is_section(f->line[i], &sn)) continue;
        int eq = strcasecmp(sn, name) == 0;
        free(sn);
        if (!eq) continue;
        int j = i + 1;
        while (j < f->n && !is_section(f->line[j], &sn)) j++;
        if (j < f->n) free(sn);
        *end = j;
        return i;
    }
    return -1;
}

static int find_key(const ini_t *f, int from, int to, const char *key)
{
    const char *k, *v;
    size_t kl, vl;
    for (int i = from; i < to; i++)
        if (is_key(f->line[i], &k, &kl, &v, &vl) && name_eq(k, kl, key)) return i;
    return -1;
}

/* ---------- output into the caller's buffer ---------- */

typedef struct {
    char *buf;
    int size;      /* nSize: limit in characters and in bytes */
    int bytes;     /* bytes written */
    int chars;     /* characters written */
    int full;      /* something did not fit */
} out_t;

/* Appends len bytes of s, whole characters only, leaving room for `reserve` closing NULs. */
static void out_put(out_t *o, const char *s, size_t len, int reserve)
{
    for (size_t i = 0; i < len && !o->full;) {
        size_t cl = 1;
        while (i + cl < len && ((unsigned char)s[i + cl] & 0xC0) == 0x80) cl++;
        if (o->bytes + (int)cl > o->size - reserve || o->chars + 1 > o->size - reserve) {
            o->full = 1;
            break;
        }
        memcpy(o->buf + o->bytes, s + i, cl);
        o->bytes += cl;
        o->chars++;
        i += cl;
    }
}

/* Adds one name of a list, ended by a NUL; returns 0 once the buffer is full. */
static int out_list_item(out_t *o, const char *s, size_t len)
{
    out_put(o, s, len, 2);
    if (o->full) return 0;
    o->buf[o->bytes++] = 0;
    o->chars++;
    return 1;
}

/* Ends a list with its second NUL; the count excludes it (nSize-2 when cut short). */
static int out_list_end(out_t *o)
{
    if (o->size < 2) {
        if (o->size == 1) o->buf[0] = 0;
        return 0;
    }
    if (o->full) {
        o->buf[o->bytes] = 0;
        o->buf[o->bytes + 1] = 0;
        return o->chars;
    }
    if (o->bytes == 0) {
        o->buf[0] = o->buf[1] = 0;
        return 0;
    }
    o->buf[o->bytes] = 0;
    return o->chars;
}

int GetPrivateProfileStringW(const char *app, const char *key, const char *def,
                             char *ret, int size, const char *file)
{
    if (!ret || size <= 0) return 0;
    out_t o = { ret, size, 0, 0, 0 };
    ini_t f;
    int result;

    pthread_mutex_lock(&ini_lock);
    memset(&f, 0, sizeof f);
    if (file && ini_load(file, &f) < 0) memset(&f, 0, sizeof f);   /* unreadable: as if missing */

    if (!app) {
        /* every section name */
        for (int i = 0; i < f.n; i++) {
            char *sn;
            if (!is_section(f.line[i], &sn)) continue;
            int ok = out_list_item(&o, sn, strlen(sn));
            free(sn);
            if (!ok) break;
        }
        result = out_list_end(&o);
    } else if (!key) {
        /* every key name of the section (of each section of that name) */
        int end = 0, s = 0;
        while ((s = find_section(&f, app, s, &end)) >= 0 && !o.full) {
            const char *k, *v;
            size_t kl, vl;
            for (int i = s + 1; i < end && !o.full; i++)
                if (is_key(f.line[i], &k, &kl, &v, &vl)) out_list_item(&o, k, kl);
            s = end;
        }
        result = out_list_end(&o);
    } else {
        const char *v = NULL, *k;
        size_t vl = 0, kl;
        int end, s = find_section(&f, app, 0, &end);
        int i = s >= 0 ? find_key(&f, s + 1, end, key) : -1;
        if (i >= 0) {
            is_key(f.line[i], &k, &kl, &v, &vl);
        } else {
            v = def ? def : "";
            vl = strlen(v);
            while (vl && v[vl - 1] == ' ') vl--;   /* Windows strips a default's trailing blanks */
        }
        out_put(&o, v, vl, 1);
        ret[o.bytes] = 0;
        result = o.chars;
    }

    ini_free(&f);
    pthread_mutex_unlock(&ini_lock);
    return result;
}

int WritePrivateProfileStringW(const char *app, const char *key, const char *value, const char *file)
{
    if (!file) return 0;
    if (!app) return !key && !value;   /* all NULL only flushes a cache, which there is none of */

    ini_t f;
    int ok = 0, changed = 0, end, s;

    pthread_mutex_lock(&ini_lock);
    int loaded = ini_load(file, &f);
    if (loaded < 0) goto done;

    if (!key) {
        /* delete the section, header and lines */
        while ((s = find_section(&f, app, 0, &end)) >= 0) {
            for (int i = end - 1; i >= s; i--) ini_del(&f, i);
            changed = 1;
        }
    } else {
        s = find_section(&f, app, 0, &end);
        int i = s >= 0 ? find_key(&f, s + 1, end, key) : -1;
        if (!value) {
            if (i >= 0) { ini_del(&f, i); changed = 1; }
        } else {
            const char *k = key, *v;
            size_t kl = strlen(key), vl;
            if (i >= 0) is_key(f.line[i], &k, &kl, &v, &vl);   /* keep the file's spelling */
            size_t ll = kl + strlen(value) + 2;
            char *line = malloc(ll);
            snprintf(line, ll, "%.*s=%s", (int)kl, k, value);
            if (i >= 0) {
                free(f.line[i]);
                f.line[i] = line;
            } else if (s >= 0) {
                /* after the section's last non-blank line */
                int at = end;
                while (at > s + 1 && f.line[at - 1][strspn(f.line[at - 1], BLANK)] == 0) at--;
                ini_add(&f, at, line);
            } else {
                size_t hl = strlen(app) + 3;
                char *hdr = malloc(hl);
                snprintf(hdr, hl, "[%s]", app);
                ini_add(&f, f.n, hdr);
                ini_add(&f, f.n, line);
            }
            changed = 1;
        }
    }
    ok = changed ? ini_save(file, &f) : 1;

done:
    ini_free(&f);
    pthread_mutex_unlock(&ini_lock);
    return ok;
}

/* ---------- atoms ---------- */

#define ATOM_BASE 0xC000
#define ATOM_MAX  0x4000

static struct { char *name; int refs; } atoms[ATOM_MAX];

/* "#123" is an integer atom (1..0xBFFF), which needs no table entry. */
static int int_atom(const char *s)
{
    if (s[0] != '#' || !s[1]) return -1;
    char *e;
    long n = strtol(s + 1, &e, 10);
    if (*e || !isdigit((unsigned char)s[1])) return -1;
    return n > 0 && n < ATOM_BASE ? (int)n : 0;
}

int GlobalAddAtom(const char *name)
{
    if (!name || strlen(name) > 255) return 0;
    int n = int_atom(name);
    if (n >= 0) return n;
    if (!*name) return 0;

    int free_slot = -1, atom = 0;
    pthread_mutex_lock(&atom_lock);
    for (int i = 0; i < ATOM_MAX; i++) {
        if (!atoms[i].name) {
            if (free_slot < 0) free_slot = i;
        } else if (strcasecmp(atoms[i].name, name) == 0) {
            atoms[i].refs++;
            atom = ATOM_BASE + i;
            break;
        }
    }
    if (!atom && free_slot >= 0) {
        atoms[free_slot].name = strdup(name);
        atoms[free_slot].refs = 1;
        atom = ATOM_BASE + free_slot;
    }
    pthread_mutex_unlock(&atom_lock);
    return atom;
}

/* Returns 0 on success, the atom itself when it is not a valid atom (as Windows does). */
int GlobalDeleteAtom(int atom)
{
    atom &= 0xFFFF;
    if (atom > 0 && atom < ATOM_BASE) return 0;
    int i = atom - ATOM_BASE, result = atom;
    pthread_mutex_lock(&atom_lock);
    if (i >= 0 && i < ATOM_MAX && atoms[i].name) {
        if (--atoms[i].refs == 0) {
            free(atoms[i].name);
            atoms[i].name = NULL;
        }
        result = 0;
    }
    pthread_mutex_unlock(&atom_lock);
    return result;
}
