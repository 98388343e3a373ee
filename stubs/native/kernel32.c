/* Stand-in for the two profile (INI file) calls of Windows' kernel32 that Builder and
   MyFunc declare: GetPrivateProfileStringA and WritePrivateProfileStringA. Built as
   libkernel32.so, the name under which Mono looks for Lib "kernel32". */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <ctype.h>

typedef struct { char **line; int count; } Lines;

static char *unix_path(const char *path)
{
    char *p = strdup(path), *c;
    for (c = p; *c; c++)
        if (*c == '\\') *c = '/';
    return p;
}

static char *trim(char *s)
{
    char *end;
    while (isspace((unsigned char)*s)) s++;
    end = s + strlen(s);
    while (end > s && isspace((unsigned char)end[-1])) *--end = 0;
    return s;
}

static int read_lines(const char *file, Lines *l)
{
    char *path = unix_path(file), buf[4096];
    FILE *f = fopen(path, "r");
    free(path);
    l->line = NULL;
    l->count = 0;
    if (!f) return 0;
    while (fgets(buf, sizeof buf, f)) {
        buf[strcspn(buf, "\r\n")] = 0;
        l->line = realloc(l->line, (l->count + 1) * sizeof(char *));
        l->line[l->count++] = strdup(buf);
    }
    fclose(f);
    return 1;
}

static void free_lines(Lines *l)
{
    int i;
    for (i = 0; i < l->count; i++) free(l->line[i]);
    free(l->line);
}

/* The section name of a "[name]" line, or NULL for any other line; the result is freed by the caller. */
static char *section_of(const char *line)
{
    char *copy = strdup(line), *s = trim(copy), *name = NULL;
    size_t n = strlen(s);
    if (n >= 2 && s[0] == '[' && s[n - 1] == ']') {
        s[n - 1] = 0;
        name = strdup(trim(s + 1));
    }
    free(copy);
    return name;
}

static int is_section(const char *line, const char *section)
{
    char *name = section_of(line);
    int same = name && strcasecmp(name, section) == 0;
    free(name);
    return same;
}

/* Index of the line holding key in the section that starts at line first + 1, or -1. */
static int find_key(Lines *l, int first, const char *key, int *end)
{
    int i, found = -1;
    for (i = first + 1; i < l->count; i++) {
        char *name = section_of(l->line[i]), *eq, *copy;
        if (name) { free(name); break; }
        eq = strchr(l->line[i], '=');
        if (!eq || found >= 0) continue;
        copy = strndup(l->line[i], eq - l->line[i]);
        if (strcasecmp(trim(copy), key) == 0) found = i;
        free(copy);
    }
    *end = i;
    return found;
}

static int find_section(Lines *l, const char *section)
{
    int i;
    for (i = 0; i < l->count; i++)
        if (is_section(l->line[i], section)) return i;
    return -1;
}

int GetPrivateProfileStringA(const char *section, const char *key, const char *def,
                             char *buffer, int size, const char *file)
{
    Lines l;
    const char *result = def ? def : "";
    char *value = NULL;
    int first, line, end, n, i, chars = 0;
    if (section && key && read_lines(file, &l)) {
        first = find_section(&l, section);
        line = first < 0 ? -1 : find_key(&l, first, key, &end);
        if (line >= 0) {
            char *v = trim(strchr(l.line[line], '=') + 1);
            size_t len = strlen(v);
            if (len >= 2 && v[0] == '"' && v[len - 1] == '"') {
                v[len - 1] = 0;
                v++;
            }
            result = value = strdup(v);
        }
        free_lines(&l);
    }
    if (size <= 0) { free(value); return 0; }
    n = (int)strlen(result);
    if (n > size - 1) n = size - 1;
    memcpy(buffer, result, n);
    buffer[n] = 0;
    free(value);
    /* Mono marshals the callers' strings as UTF-8 and they cut by characters: count those, not bytes. */
    for (i = 0; i < n; i++)
        if (((unsigned char)buffer[i] & 0xC0) != 0x80) chars++;
    return chars;
}

int WritePrivateProfileStringA(const char *section, const char *key, const char *value,
                               const char *file)
{
    Lines l;
    char *path, *entry = NULL;
    FILE *f;
    int first, line = -1, end = 0, i, from = -1, to = -1, insert = -1;
    if (!section) return 0;
    read_lines(file, &l);
    first = find_section(&l, section);
    if (first >= 0) line = find_key(&l, first, key ? key : "", &end);
    if (!key) {                                    /* delete the whole section */
        if (first >= 0) { from = first; to = end; }
    } else if (!value) {                           /* delete the key */
        if (line >= 0) { from = line; to = line + 1; }
    } else {
        entry = malloc(strlen(key) + strlen(value) + 2);
        sprintf(entry, "%s=%s", key, value);
        if (line >= 0) {
            free(l.line[line]);
            l.line[line] = entry;
            entry = NULL;
        } else if (first >= 0) {                   /* after the section's last non-blank line */
            insert = end;
            while (insert > first + 1 && trim(l.line[insert - 1])[0] == 0) insert--;
        }
    }
    path = unix_path(file);
    f = fopen(path, "w");
    free(path);
    if (!f) { free(entry); free_lines(&l); return 0; }
    for (i = 0; i < l.count; i++) {
        if (i == insert) fprintf(f, "%s\r\n", entry);
        if (i < from || i >= to) fprintf(f, "%s\r\n", l.line[i]);
    }
    if (entry && insert == l.count) fprintf(f, "%s\r\n", entry);
    if (entry && first < 0) fprintf(f, "[%s]\r\n%s\r\n", section, entry);
    fclose(f);
    free(entry);
    free_lines(&l);
    return 1;
}
