/*
 * Stand-in for kernel32's GetPrivateProfileStringW and WritePrivateProfileStringW, which Mono
 * does not have. WebPDF.exe.config maps kernel32.dll here on builds that are not for Windows.
 * It reads and writes INI files (the settings file and .url files) in UTF-8: [section] lines,
 * key=value lines, names compared without regard to ASCII case, values trimmed.
 */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

/* UTF-16 from the caller to a new UTF-8 string. */
static char *to_utf8(const uint16_t *s)
{
    size_t n = 0, o = 0;
    while (s[n]) n++;
    char *out = malloc(n * 3 + 1);
    for (size_t i = 0; i < n; i++) {
        uint32_t c = s[i];
        if (c >= 0xD800 && c < 0xDC00 && i + 1 < n && s[i + 1] >= 0xDC00 && s[i + 1] < 0xE000)
            c = 0x10000 + ((c - 0xD800) << 10) + (s[++i] - 0xDC00);
        if (c < 0x80) out[o++] = c;
        else if (c < 0x800) { out[o++] = 0xC0 | c >> 6; out[o++] = 0x80 | (c & 0x3F); }
        else if (c < 0x10000) { out[o++] = 0xE0 | c >> 12; out[o++] = 0x80 | (c >> 6 & 0x3F); out[o++] = 0x80 | (c & 0x3F); }
        else { out[o++] = 0xF0 | c >> 18; out[o++] = 0x80 | (c >> 12 & 0x3F); out[o++] = 0x80 | (c >> 6 & 0x3F); out[o++] = 0x80 | (c & 0x3F); }
    }
    out[o] = 0;
    return out;
}

/* UTF-8 of length len into the caller's buffer of size units, cut to fit; returns units copied. */
static int from_utf8(const char *s, size_t len, uint16_t *buf, int size)
{
    const unsigned char *p = (const unsigned char *)s, *end = p + len;
    int o = 0;
    if (size <= 0) return 0;
    while (p < end) {
        uint32_t c = *p++;
        int more = c >= 0xF0 ? 3 : c >= 0xE0 ? 2 : c >= 0xC0 ? 1 : 0;
        if (more) c &= 0x3F >> more;
        while (more-- && p < end) c = c << 6 | (*p++ & 0x3F);
        if (c >= 0x10000) {
            if (o + 2 > size - 1) break;
            buf[o++] = 0xD800 + ((c - 0x10000) >> 10);
            buf[o++] = 0xDC00 + ((c - 0x10000) & 0x3FF);
        } else {
            if (o + 1 > size - 1) break;
            buf[o++] = c;
        }
    }
    buf[o] = 0;
    return o;
}

static char *read_all(const char *path, size_t *len)
{
    FILE *f = fopen(path, "rb");
    if (!f) return NULL;
    fseek(f, 0, SEEK_END);
    long n = ftell(f);
    fseek(f, 0, SEEK_SET);
    char *data = malloc(n + 1);
    *len = fread(data, 1, n, f);
    data[*len] = 0;
    fclose(f);
    return data;
}

static void trim(const char **b, const char **e)
{
    while (*b < *e && (**b == ' ' || **b == '\t')) (*b)++;
    while (*e > *b && ((*e)[-1] == ' ' || (*e)[-1] == '\t' || (*e)[-1] == '\r')) (*e)--;
}

static int same(const char *b, const char *e, const char *name)
{
    return (size_t)(e - b) == strlen(name) && strncasecmp(b, name, e - b) == 0;
}

/*
 * Finds key in section. Sets sec_end to the end of the section's last non-blank line (or NULL
 * when there is no such section), and line, line_end, val and val_end to the key's line and
 * value. Returns 1 when the key is there.
 */
static int find(const char *data, size_t len, const char *app, const char *key, const char **sec_end,
                const char **line, const char **line_end, const char **val, const char **val_end)
{
    const char *p = data, *end = data + len;
    int in = 0;
    *sec_end = NULL;
    if (len >= 3 && memcmp(p, "\xEF\xBB\xBF", 3) == 0) p += 3;
    while (p < end) {
        const char *nl = memchr(p, '\n', end - p), *le = nl ? nl : end, *b = p, *e = le;
        trim(&b, &e);
        if (b < e && *b == '[') {
            const char *c = memchr(b, ']', e - b);
            const char *nb = b + 1, *ne = c ? c : e;
            trim(&nb, &ne);
            in = same(nb, ne, app);
            if (in) *sec_end = le;
        } else if (in && b < e) {
            *sec_end = le;
            const char *eq = memchr(b, '=', e - b);
            if (eq && *b != ';') {
                const char *kb = b, *ke = eq, *vb = eq + 1, *ve = e;
                trim(&kb, &ke);
                trim(&vb, &ve);
                if (same(kb, ke, key)) {
                    if (ve - vb >= 2 && *vb == '"' && ve[-1] == '"') { vb++; ve--; }
                    *line = p; *line_end = le; *val = vb; *val_end = ve;
                    return 1;
                }
            }
        }
        p = nl ? nl + 1 : end;
    }
    return 0;
}

int GetPrivateProfileStringW(const uint16_t *app, const uint16_t *key, const uint16_t *def,
                             uint16_t *ret, int size, const uint16_t *file)
{
    char *a = to_utf8(app), *k = to_utf8(key), *path = to_utf8(file);
    size_t len = 0;
    char *data = read_all(path, &len);
    const char *sec_end, *line, *line_end, *val, *val_end;
    int n;
    if (data && find(data, len, a, k, &sec_end, &line, &line_end, &val, &val_end)) {
        n = from_utf8(val, val_end - val, ret, size);
    } else {
        static const uint16_t none[1] = {0};
        char *d = to_utf8(def ? def : none);
        const char *db = d, *de = d + strlen(d);
        trim(&db, &de);
        n = from_utf8(db, de - db, ret, size);
        free(d);
    }
    free(data); free(a); free(k); free(path);
    return n;
}

int WritePrivateProfileStringW(const uint16_t *app, const uint16_t *key, const uint16_t *str,
                               const uint16_t *file)
{
    char *a = to_utf8(app), *k = to_utf8(key), *v = to_utf8(str), *path = to_utf8(file);
    size_t len = 0;
    char *data = read_all(path, &len);
    const char *sec_end, *line, *line_end, *val, *val_end;
    int ok = 0;
    if (!data) { data = calloc(1, 1); len = 0; }
    FILE *f;
    int found = find(data, len, a, k, &sec_end, &line, &line_end, &val, &val_end);
    /* The new key line goes where the old one was, else after the section's last line, else
       into a new section at the end. */
    const char *cut = found ? line : sec_end ? (sec_end < data + len ? sec_end + 1 : sec_end) : data + len;
    const char *rest = found ? (line_end < data + len ? line_end + 1 : line_end) : cut;
    if ((f = fopen(path, "wb"))) {
        fwrite(data, 1, cut - data, f);
        if (!found && sec_end == data + len && len) fputs("\r\n", f);
        if (!found && !sec_end) fprintf(f, "%s[%s]\r\n", len && data[len - 1] != '\n' ? "\r\n" : "", a);
        fprintf(f, "%s=%s\r\n", k, v);
        fwrite(rest, 1, data + len - rest, f);
        ok = fclose(f) == 0;
    }
    free(data); free(a); free(k); free(v); free(path);
    return ok;
}
