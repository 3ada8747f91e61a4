/* Stand-in for the two INI calls of the Windows kernel32.dll that RIni and WIni declare
   (GetPrivateProfileStringA, WritePrivateProfileStringA), loaded by Mono as libkernel32.so.
   A real INI reader and writer: section and key names match ignoring case, the default
   comes back when the key is absent, a write keeps every other line and adds a missing
   section or key, and a backslash in the path is a path separator. */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

#define MAX_LINES 4096
#define LINE_LEN 2048

static void unix_path(const char *in, char *out, size_t n) {
    size_t i;
    for (i = 0; in[i] && i + 1 < n; i++) out[i] = in[i] == '\\' ? '/' : in[i];
    out[i] = 0;
}

static char *trim(char *s) {
    char *e;
    while (isspace((unsigned char)*s)) s++;
    e = s + strlen(s);
    while (e > s && isspace((unsigned char)e[-1])) *--e = 0;
    return s;
}

/* Reads the file into lines; returns the count, or -1 when it can't be opened. */
static int read_lines(const char *file, char lines[][LINE_LEN]) {
    char path[4096];
    int n = 0;
    FILE *f;
    unix_path(file, path, sizeof path);
    f = fopen(path, "r");
    if (!f) return -1;
    while (n < MAX_LINES && fgets(lines[n], LINE_LEN, f)) {
        lines[n][strcspn(lines[n], "\r\n")] = 0;
        n++;
    }
    fclose(f);
    return n;
}

/* Section name of a "[name]" line, else NULL. */
static char *section_of(char *line, char *buf) {
    char *s = trim(strcpy(buf, line)), *e;
    if (*s != '[' || !(e = strchr(s, ']'))) return NULL;
    *e = 0;
    return trim(s + 1);
}

/* True when the line is "key=..." for this key; *value points after the "=". */
static int is_key(char *line, const char *key, char *buf, char **value) {
    char *eq, *name;
    strcpy(buf, line);
    if (!(eq = strchr(buf, '='))) return 0;
    *eq = 0;
    name = trim(buf);
    if (*name == ';' || strcasecmp(name, key) != 0) return 0;
    *value = trim(eq + 1);
    return 1;
}

int GetPrivateProfileStringA(const char *section, const char *key, const char *def,
                             char *ret, int size, const char *file) {
    static char lines[MAX_LINES][LINE_LEN];
    char buf[LINE_LEN], *name, *value = NULL;
    int n = read_lines(file, lines), i, in = 0, len;
    const char *found = def ? def : "";
    for (i = 0; i < n && !value; i++) {
        if ((name = section_of(lines[i], buf))) in = strcasecmp(name, section) == 0;
        else if (in && is_key(lines[i], key, buf, &value)) found = value;
    }
    if (size <= 0) return 0;
    len = (int)strlen(found);
    if (len > size - 1) len = size - 1;
    memcpy(ret, found, len);
    ret[len] = 0;
    return len;
}

int WritePrivateProfileStringA(const char *section, const char *key, const char *value,
                               const char *file) {
    static char lines[MAX_LINES][LINE_LEN];
    char buf[LINE_LEN], path[4096], *name, *old;
    int n = read_lines(file, lines), i, in = 0, sec = -1, last = -1, hit = -1;
    FILE *f;
    if (n < 0) n = 0;
    for (i = 0; i < n; i++) {
        if ((name = section_of(lines[i], buf))) {
            in = strcasecmp(name, section) == 0;
            if (in && sec < 0) sec = last = i;
        } else if (in) {
            if (*trim(strcpy(buf, lines[i]))) last = i;
            if (hit < 0 && is_key(lines[i], key, buf, &old)) hit = i;
        }
    }
    unix_path(file, path, sizeof path);
    if (!(f = fopen(path, "w"))) return 0;
    for (i = 0; i < n; i++) {
        if (i == hit) fprintf(f, "%s=%s\r\n", key, value);
        else fprintf(f, "%s\r\n", lines[i]);
        if (i == last && hit < 0) fprintf(f, "%s=%s\r\n", key, value);
    }
    if (sec < 0) fprintf(f, "%s[%s]\r\n%s=%s\r\n", n ? "\r\n" : "", section, key, value);
    fclose(f);
    return 1;
}
