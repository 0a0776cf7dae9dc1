/* Stand-in for the Windows KERNEL32.DLL profile functions GetPrivateProfileString,
 * GetPrivateProfileInt and WritePrivateProfileString, which UsbLocket uses for UsbRocket.ini.
 * Mono maps kernel32.dll to its own process, so this library, loaded with LD_PRELOAD, supplies
 * them under Linux. Section and key names match whatever their case; "\" in a file name is a
 * path separator; text is UTF-8. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

typedef struct {
    const char *sect_end;   /* where a new key of the section goes; NULL when there is no section */
    const char *val, *val_end;  /* the key's value; NULL when there is no key */
} found_t;

static void fix_path(const char *file, char *path, size_t size)
{
    snprintf(path, size, "%s", file);
    for (char *p = path; *p; p++)
        if (*p == '\\') *p = '/';
}

static char *read_all(const char *path)
{
    FILE *f = fopen(path, "rb");
    if (!f) return NULL;
    fseek(f, 0, SEEK_END);
    long n = ftell(f);
    rewind(f);
    char *s = malloc(n + 1);
    n = (long)fread(s, 1, n, f);
    s[n] = 0;
    fclose(f);
    return s;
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

static found_t find(const char *text, const char *app, const char *key)
{
    found_t r = { NULL, NULL, NULL };
    int in = 0;
    for (const char *ls = text; text && *ls; ) {
        const char *le = strchr(ls, '\n'), *next = le ? le + 1 : ls + strlen(ls);
        const char *b = ls, *e = le ? le : next;
        trim(&b, &e);
        if (b < e && *b == '[') {
            const char *close = memchr(b, ']', e - b);
            in = close && same(b + 1, close, app);
            if (in) r.sect_end = next;
        } else if (in && b < e) {
            const char *eq = memchr(b, '=', e - b), *kb = b, *ke = eq;
            if (eq) trim(&kb, &ke);
            if (eq && same(kb, ke, key)) {
                r.val = eq + 1;
                r.val_end = e;
                trim(&r.val, &r.val_end);
                return r;
            }
            r.sect_end = next;
        }
        ls = next;
    }
    return r;
}

int GetPrivateProfileString(const char *app, const char *key, const char *def, char *ret, int size,
                            const char *file)
{
    char path[4096];
    fix_path(file, path, sizeof path);
    char *text = read_all(path);
    found_t f = find(text, app, key);
    const char *v = f.val ? f.val : (def ? def : "");
    size_t n = f.val ? (size_t)(f.val_end - f.val) : strlen(v);
    if (size <= 0) n = 0;
    else if (n > (size_t)size - 1) {
        n = size - 1;
        while (n > 0 && ((unsigned char)v[n] & 0xC0) == 0x80) n--;  /* keep whole UTF-8 characters */
    }
    if (size > 0) {
        memcpy(ret, v, n);
        ret[n] = 0;
    }
    free(text);
    return (int)n;
}

int GetPrivateProfileInt(const char *app, const char *key, int def, const char *file)
{
    char path[4096];
    fix_path(file, path, sizeof path);
    char *text = read_all(path);
    found_t f = find(text, app, key);
    int n = f.val ? atoi(f.val) : def;
    free(text);
    return n;
}

int WritePrivateProfileString(const char *app, const char *key, const char *value, const char *file)
{
    char path[4096];
    fix_path(file, path, sizeof path);
    char *text = read_all(path);
    const char *t = text ? text : "";
    found_t f = find(text, app, key);
    FILE *out = fopen(path, "wb");
    if (!out) {
        free(text);
        return 0;
    }
    if (f.val) {
        fwrite(t, 1, f.val - t, out);
        fputs(value, out);
        fputs(f.val_end, out);
    } else {
        const char *at = f.sect_end ? f.sect_end : t + strlen(t);
        fwrite(t, 1, at - t, out);
        if (at > t && at[-1] != '\n') fputs("\n", out);
        if (!f.sect_end) fprintf(out, "[%s]\n", app);
        fprintf(out, "%s=%s\n", key, value);
        fputs(at, out);
    }
    fclose(out);
    free(text);
    return 1;
}
