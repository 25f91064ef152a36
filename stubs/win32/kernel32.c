/* Stand-in for the Windows kernel32 functions that PWUtil3 declares (INI files and temp files),
 * built as libkernel32.so, which Mono loads for Lib "kernel32". It works on Linux files; a "\" in
 * a file name is read as "/". */
#include <ctype.h>
#include <fcntl.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>
#include <unistd.h>

static void unix_path(char *out, const char *in, size_t size)
{
    size_t i;
    for (i = 0; in[i] && i < size - 1; i++)
        out[i] = in[i] == '\\' ? '/' : in[i];
    out[i] = 0;
}

/* Copies s without the spaces around it; returns the copy, which the caller frees. */
static char *trimmed(const char *s, size_t len)
{
    char *r;
    while (len && isspace((unsigned char)*s)) { s++; len--; }
    while (len && isspace((unsigned char)s[len - 1])) len--;
    r = malloc(len + 1);
    memcpy(r, s, len);
    r[len] = 0;
    return r;
}

/* Reads the whole file into memory; NULL when it can't be read. */
static char *read_all(const char *file)
{
    char path[4096], *data;
    long size;
    FILE *f;
    unix_path(path, file, sizeof path);
    if (!(f = fopen(path, "rb"))) return NULL;
    fseek(f, 0, SEEK_END);
    size = ftell(f);
    fseek(f, 0, SEEK_SET);
    data = malloc(size + 1);
    size = (long)fread(data, 1, size, f);
    data[size] = 0;
    fclose(f);
    return data;
}

/* Walks the lines of an INI text. For each line it reports the section it stands in, whether it
 * is a section header, and for "key=value" lines the name and the value. */
typedef struct {
    const char *line, *next, *eq;
    size_t len;
    char *section;
    int header;
} ini_line;

static int next_line(ini_line *l)
{
    const char *p = l->next, *end, *close;
    if (!p || !*p) return 0;
    end = strchr(p, '\n');
    l->line = p;
    l->len = end ? (size_t)(end - p) : strlen(p);
    l->next = end ? end + 1 : p + l->len;
    while (l->len && l->line[l->len - 1] == '\r') l->len--;
    l->header = 0;
    l->eq = memchr(p, '=', l->len);
    {
        char *t = trimmed(p, l->len);
        if (t[0] == '[' && (close = strchr(t, ']')) != NULL) {
            free(l->section);
            l->section = trimmed(t + 1, close - t - 1);
            l->header = 1;
            l->eq = NULL;
        }
        free(t);
    }
    return 1;
}

static int is_key(const ini_line *l, const char *section, const char *key)
{
    char *name;
    int hit;
    if (!l->eq || !l->section || strcasecmp(l->section, section)) return 0;
    name = trimmed(l->line, l->eq - l->line);
    hit = strcasecmp(name, key) == 0;
    free(name);
    return hit;
}

int GetPrivateProfileStringA(const char *section, const char *key, const char *def,
                             char *buffer, int size, const char *file)
{
    char *data = read_all(file), *value = NULL;
    const char *src = def ? def : "";
    int n;
    ini_line l = {0};
    if (data) {
        l.next = data;
        while (next_line(&l))
            if (is_key(&l, section, key)) {
                value = trimmed(l.eq + 1, l.line + l.len - l.eq - 1);
                src = value;
                break;
            }
        free(l.section);
    }
    if (size <= 0) n = 0;
    else {
        n = (int)strlen(src);
        if (n > size - 1) n = size - 1;
        memcpy(buffer, src, n);
        buffer[n] = 0;
    }
    free(value);
    free(data);
    return n;
}

int WritePrivateProfileStringA(const char *section, const char *key, const char *value,
                               const char *file)
{
    char path[4096], *data = read_all(file);
    FILE *f;
    int in_section = 0, done = 0;
    ini_line l = {0};
    unix_path(path, file, sizeof path);
    if (!(f = fopen(path, "wb"))) { free(data); return 0; }
    l.next = data;
    while (data && next_line(&l)) {
        int here = l.section && !strcasecmp(l.section, section);
        /* the key is added at the end of its section, before the next header */
        if (l.header && in_section && !here && !done && value) {
            fprintf(f, "%s=%s\r\n", key, value);
            done = 1;
        }
        in_section = here;
        if (!done && is_key(&l, section, key)) {
            if (value) fprintf(f, "%s=%s\r\n", key, value);
            done = 1;
            continue;
        }
        fwrite(l.line, 1, l.len, f);
        fputs("\r\n", f);
    }
    if (!done && value) {
        if (!in_section) fprintf(f, "[%s]\r\n", section);
        fprintf(f, "%s=%s\r\n", key, value);
    }
    free(l.section);
    free(data);
    return fclose(f) == 0;
}

int GetTempPathA(int length, char *buffer)
{
    const char *dir = getenv("TMPDIR");
    char path[4096];
    int n;
    if (!dir || !*dir) dir = "/tmp";
    n = snprintf(path, sizeof path, "%s%s", dir, dir[strlen(dir) - 1] == '/' ? "" : "/");
    if (n < length) memcpy(buffer, path, n + 1);
    return n;
}

int GetTempFileNameA(const char *path, const char *prefix, unsigned int unique, char *buffer)
{
    char dir[4096], name[4200];
    unsigned int number = unique ? unique : (unsigned int)(time(NULL) ^ getpid()) & 0xFFFF;
    size_t len;
    int tries, fd;
    unix_path(dir, path, sizeof dir);
    len = strlen(dir);
    for (tries = 0; tries < 0x10000; tries++, number = (number + 1) & 0xFFFF) {
        if (!number) continue;
        snprintf(name, sizeof name, "%s%s%.3s%X.tmp", dir, len && dir[len - 1] == '/' ? "" : "/",
                 prefix, number);
        if (unique) break;
        fd = open(name, O_WRONLY | O_CREAT | O_EXCL, 0644);
        if (fd >= 0) { close(fd); break; }
        if (access(dir, W_OK) != 0) return 0;
    }
    if (tries == 0x10000) return 0;
    strcpy(buffer, name);
    return (int)number;
}
