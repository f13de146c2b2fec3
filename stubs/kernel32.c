/* Stand-in for Windows kernel32's INI calls GetPrivateProfileString and WritePrivateProfileString,
   built as libkernel32.so beside EntPicView.exe so that Mono loads it for Module1's declarations.
   Mono passes the strings as UTF-8 and GetPrivateProfileString's buffer as UTF-16 characters. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <stdint.h>

/* Windows takes "\" and "/" alike in a path. */
static char *unix_path(const char *file)
{
    char *path = strdup(file ? file : "");
    for (char *c = path; *c; c++)
        if (*c == '\\') *c = '/';
    return path;
}

static char *read_file(const char *path, size_t *len)
{
    FILE *f = fopen(path, "rb");
    char *buf = NULL;
    *len = 0;
    if (!f) return NULL;
    fseek(f, 0, SEEK_END);
    long size = ftell(f);
    fseek(f, 0, SEEK_SET);
    buf = malloc(size + 1);
    *len = fread(buf, 1, size, f);
    buf[*len] = 0;
    fclose(f);
    return buf;
}

static void trim(const char **s, size_t *n)
{
    while (*n && (**s == ' ' || **s == '\t')) { (*s)++; (*n)--; }
    while (*n && ((*s)[*n - 1] == ' ' || (*s)[*n - 1] == '\t')) (*n)--;
}

/* A "[name]" line: gives the name. */
static int section_line(const char *line, size_t n, const char **name, size_t *name_n)
{
    trim(&line, &n);
    if (n < 2 || line[0] != '[') return 0;
    const char *end = memchr(line, ']', n);
    if (!end) return 0;
    *name = line + 1;
    *name_n = end - line - 1;
    trim(name, name_n);
    return 1;
}

/* A "key=value" line whose key is the one asked for, whatever its case: gives the value. */
static int key_line(const char *line, size_t n, const char *key, const char **val, size_t *val_n)
{
    const char *eq = memchr(line, '=', n);
    if (!eq) return 0;
    const char *k = line;
    size_t k_n = eq - line;
    trim(&k, &k_n);
    if (k_n != strlen(key) || strncasecmp(k, key, k_n) != 0) return 0;
    *val = eq + 1;
    *val_n = n - (eq + 1 - line);
    trim(val, val_n);
    return 1;
}

static int same_name(const char *name, size_t n, const char *want)
{
    return n == strlen(want) && strncasecmp(name, want, n) == 0;
}

/* The line that starts at pos: gives its length without the line end, returns where the next
   line starts. */
static size_t line_at(const char *buf, size_t len, size_t pos, size_t *n)
{
    size_t end = pos;
    while (end < len && buf[end] != '\n') end++;
    *n = end - pos;
    if (*n && buf[end - 1] == '\r') (*n)--;
    return end < len ? end + 1 : end;
}

static uint32_t utf8_to_utf16(const char *s, size_t n, uint16_t *out, uint32_t size)
{
    uint32_t len = 0;
    size_t i = 0;
    while (i < n) {
        unsigned char c = s[i];
        uint32_t cp;
        int extra = c >= 0xF0 ? 3 : c >= 0xE0 ? 2 : c >= 0xC0 ? 1 : 0;
        cp = extra == 3 ? c & 0x07 : extra == 2 ? c & 0x0F : extra == 1 ? c & 0x1F : c;
        for (i++; extra-- > 0 && i < n; i++) cp = (cp << 6) | (s[i] & 0x3F);
        if (cp >= 0x10000) {
            if (len + 2 >= size) break;
            cp -= 0x10000;
            out[len++] = 0xD800 | (cp >> 10);
            out[len++] = 0xDC00 | (cp & 0x3FF);
        } else {
            if (len + 1 >= size) break;
            out[len++] = cp;
        }
    }
    out[len] = 0;
    return len;
}

uint32_t GetPrivateProfileString(const char *section, const char *key, const char *def,
                                 uint16_t *ret, uint32_t size, const char *file)
{
    char *path = unix_path(file);
    size_t len;
    char *buf = read_file(path, &len);
    const char *val = def ? def : "";
    size_t val_n = strlen(val);
    int in_section = 0;
    free(path);
    if (size == 0) { free(buf); return 0; }
    if (buf) {
        for (size_t pos = 0, n, next; pos < len; pos = next) {
            next = line_at(buf, len, pos, &n);
            const char *name, *v;
            size_t name_n, v_n;
            if (section_line(buf + pos, n, &name, &name_n))
                in_section = same_name(name, name_n, section);
            else if (in_section && key_line(buf + pos, n, key, &v, &v_n)) {
                val = v;
                val_n = v_n;
                break;
            }
        }
    }
    uint32_t copied = utf8_to_utf16(val, val_n, ret, size);
    free(buf);
    return copied;
}

int WritePrivateProfileString(const char *section, const char *key, const char *value, const char *file)
{
    char *path = unix_path(file);
    size_t len, out_len;
    char *buf = read_file(path, &len), *out_buf;
    FILE *out = open_memstream(&out_buf, &out_len);
    const char *nl = buf && strstr(buf, "\r\n") ? "\r\n" : "\n";
    int in_section = 0, done = 0;
    if (!value) value = "";
    if (buf) {
        for (size_t pos = 0, n, next; pos < len; pos = next) {
            next = line_at(buf, len, pos, &n);
            const char *name, *v;
            size_t name_n, v_n;
            if (!done && section_line(buf + pos, n, &name, &name_n)) {
                /* The key was not in its section: it goes at the section's end. */
                if (in_section) {
                    fprintf(out, "%s=%s%s", key, value, nl);
                    done = 1;
                }
                in_section = same_name(name, name_n, section);
            } else if (!done && in_section && key_line(buf + pos, n, key, &v, &v_n)) {
                fprintf(out, "%s=%s", key, value);
                fwrite(buf + pos + n, 1, next - pos - n, out);
                done = 1;
                continue;
            }
            fwrite(buf + pos, 1, next - pos, out);
        }
    }
    if (!done) {
        if (len && buf[len - 1] != '\n') fputs(nl, out);
        if (!in_section) fprintf(out, "[%s]%s", section, nl);
        fprintf(out, "%s=%s%s", key, value, nl);
    }
    fclose(out);
    FILE *f = fopen(path, "wb");
    int ok = f && fwrite(out_buf, 1, out_len, f) == out_len;
    if (f && fclose(f) != 0) ok = 0;
    free(out_buf);
    free(buf);
    free(path);
    return ok;
}
