/* Stand-in for the Windows kernel32.dll, used only off Windows under Mono (mapped by dllmap):
   the two ini-file functions mMain calls. Strings arrive as UTF-8; '\' in paths is read as '/'. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

static char *UnixPath(const char *f)
{
    char *p = strdup(f), *c;
    for (c = p; *c; c++) if (*c == '\\') *c = '/';
    return p;
}

/* Whole file as text, or NULL when it can't be read. */
static char *Load(const char *f, long *n)
{
    FILE *fp = fopen(f, "rb");
    char *t;
    *n = 0;
    if (!fp) return NULL;
    fseek(fp, 0, SEEK_END);
    *n = ftell(fp);
    rewind(fp);
    t = malloc(*n + 1);
    *n = fread(t, 1, *n, fp);
    t[*n] = 0;
    fclose(fp);
    return t;
}

/* Looks for key k of section s (names compare case-insensitively). *se: just past the section's
   last non-blank line (-1 when no section); *kb, *ke: the key's line (-1 when no key). */
static void Scan(const char *t, const char *s, const char *k, long *se, long *kb, long *ke)
{
    const char *p, *e, *a;
    size_t sl = strlen(s), kl = strlen(k);
    int in = 0;
    *se = *kb = *ke = -1;
    for (p = t; *p; p = *e ? e + 1 : e) {
        if (!(e = strchr(p, '\n'))) e = p + strlen(p);
        for (a = p; a < e && (*a == ' ' || *a == '\t'); a++);
        if (a == e || *a == '\r') continue;
        if (*a == '[') {
            in = *se < 0 && strncasecmp(a + 1, s, sl) == 0 && a[1 + sl] == ']';
            if (in) *se = e - t + (*e != 0);
            continue;
        }
        if (!in) continue;
        *se = e - t + (*e != 0);
        if (*kb < 0 && strncasecmp(a, k, kl) == 0) {
            for (a += kl; *a == ' ' || *a == '\t'; a++);
            if (*a == '=') *kb = p - t, *ke = *se;
        }
    }
}

int GetPrivateProfileString(const char *s, const char *k, const char *d, char *buf, int n, const char *f)
{
    char *path = UnixPath(f), *t = NULL;
    const char *v = d ? d : "", *e;
    long len, se, kb = -1, ke;
    int c;
    if ((t = Load(path, &len))) Scan(t, s, k, &se, &kb, &ke);
    if (kb >= 0) {
        for (v = strchr(t + kb, '=') + 1; *v == ' ' || *v == '\t'; v++);
        e = t + ke;
    } else e = v + strlen(v);
    while (e > v && strchr(" \t\r\n", e[-1])) e--;
    /* At most n-1 bytes, cut back to a whole UTF-8 character. */
    c = n < 1 ? 0 : e - v < n - 1 ? e - v : n - 1;
    if (c < e - v) while (c > 0 && (v[c] & 0xC0) == 0x80) c--;
    if (n > 0) memcpy(buf, v, c), buf[c] = 0;
    free(t);
    free(path);
    return c;
}

int WritePrivateProfileString(const char *s, const char *k, const char *v, const char *f)
{
    char *path = UnixPath(f), *t;
    long len, se, kb, ke, at, end;
    FILE *fp;
    int ok = 0;
    if (!(t = Load(path, &len))) t = strdup("");
    Scan(t, s, k, &se, &kb, &ke);
    /* Replaces the key's line, or adds it at the end of its section or of the file. */
    at = kb >= 0 ? kb : se >= 0 ? se : len;
    end = kb >= 0 ? ke : at;
    if ((fp = fopen(path, "wb"))) {
        fwrite(t, 1, at, fp);
        if (at > 0 && t[at - 1] != '\n') fputc('\n', fp);
        if (se < 0) fprintf(fp, "[%s]\n", s);
        fprintf(fp, "%s=%s\n", k, v);
        fwrite(t + end, 1, len - end, fp);
        ok = fclose(fp) == 0;
    }
    free(t);
    free(path);
    return ok;
}
