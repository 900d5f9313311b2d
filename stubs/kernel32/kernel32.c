/* Stand-in for kernel32's GetPrivateProfileStringW and WritePrivateProfileStringW (Windows ini
 * files), which CyvoTo.iniClass calls through `Declare Unicode ... Lib "kernel32"`. Mono looks for
 * libkernel32.so beside the program and hands these strings over as UTF-8 (seen here), so this
 * library reads and writes UTF-8. Sections and keys match without regard to case, values are
 * trimmed, and the return value counts characters, as the Windows functions do. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <ctype.h>

#define MAXLINES 4096
static char *lines[MAXLINES];

/* The file behind a Windows path: backslashes are separators, as for the program's own file
 * calls (MONO_IOMAP), so both reach the same file. */
static FILE *open_path(const char *file, const char *mode) {
    char path[4096];
    strncpy(path, file, sizeof path - 1);
    path[sizeof path - 1] = 0;
    for (char *p = path; *p; p++) if (*p == '\\') *p = '/';
    return fopen(path, mode);
}

static int load(const char *file) {
    int n = 0;
    FILE *f = open_path(file, "r");
    char buf[4096];
    if (!f) return 0;
    while (n < MAXLINES && fgets(buf, sizeof buf, f)) {
        buf[strcspn(buf, "\r\n")] = 0;
        lines[n++] = strdup(buf);
    }
    fclose(f);
    return n;
}

static void release(int n) { for (int i = 0; i < n; i++) free(lines[i]); }

static char *trim(char *s) {
    char *e;
    while (isspace((unsigned char)*s)) s++;
    e = s + strlen(s);
    while (e > s && isspace((unsigned char)e[-1])) *--e = 0;
    return s;
}

/* The section name of a "[name]" line, trimmed in place, or NULL for any other line. */
static char *section_of(char *line) {
    char *s = trim(line), *e;
    if (*s != '[' || !(e = strchr(s, ']'))) return NULL;
    *e = 0;
    return trim(s + 1);
}

/* Splits "key=value" in place; NULL when the line has no "=". */
static char *value_of(char *line, char **key) {
    char *eq = strchr(line, '=');
    if (!eq || *trim(line) == ';') return NULL;
    *eq = 0;
    *key = trim(line);
    return trim(eq + 1);
}

static int chars(const char *s, int bytes) {
    int n = 0;
    for (int i = 0; i < bytes; i++) if (((unsigned char)s[i] & 0xC0) != 0x80) n++;
    return n;
}

/* Appends s and a NUL to out (a list of names); 0 once it no longer fits. */
static int add_name(char *out, int size, int *used, const char *s) {
    int len = strlen(s);
    if (*used + len + 2 > size) return 0;
    memcpy(out + *used, s, len + 1);
    *used += len + 1;
    return 1;
}

int GetPrivateProfileStringW(const char *app, const char *key, const char *def, char *out, int size, const char *file) {
    int n, used = 0, in = 0;
    const char *found = NULL;
    if (!out || size <= 0) return 0;
    n = load(file);
    for (int i = 0; i < n && !found; i++) {
        char copy[4096], *name, *k, *v;
        strncpy(copy, lines[i], sizeof copy - 1);
        copy[sizeof copy - 1] = 0;
        if ((name = section_of(copy))) {
            in = app && strcasecmp(name, app) == 0;
            if (!app && !add_name(out, size, &used, name)) break;
        } else if (in && (v = value_of(copy, &k))) {
            if (!key) { if (!add_name(out, size, &used, k)) break; }
            else if (strcasecmp(k, key) == 0) found = lines[i] + (v - copy);
        }
    }
    if (!app || !key) {
        out[used] = 0;
        release(n);
        return chars(out, used);
    }
    if (!found) found = def ? def : "";
    used = strlen(found);
    if (used > size - 1) used = size - 1;
    memmove(out, found, used);
    out[used] = 0;
    release(n);
    return chars(out, used);
}

/* Sets a value, or deletes the key (value NULL) or the whole section (key NULL). */
int WritePrivateProfileStringW(const char *app, const char *key, const char *value, const char *file) {
    int n, in = 0, done = 0, last = -1;
    FILE *f;
    if (!app) return 0;
    n = load(file);
    f = open_path(file, "w");
    if (!f) { release(n); return 0; }
    for (int i = 0; i < n; i++) {
        char copy[4096], *name, *k;
        strncpy(copy, lines[i], sizeof copy - 1);
        copy[sizeof copy - 1] = 0;
        if ((name = section_of(copy))) {
            if (in && !done && key && value) { fprintf(f, "%s=%s\n", key, value); done = 1; }
            in = strcasecmp(name, app) == 0;
            if (in) last = i;
            if (in && !key) continue;
        } else if (in) {
            if (!key) continue;
            if (value_of(copy, &k) && strcasecmp(k, key) == 0) {
                if (value && !done) fprintf(f, "%s=%s\n", key, value);
                done = 1;
                continue;
            }
        }
        fprintf(f, "%s\n", lines[i]);
    }
    if (key && value && !done) {
        if (last < 0) fprintf(f, "[%s]\n", app);
        fprintf(f, "%s=%s\n", key, value);
    }
    fclose(f);
    release(n);
    return 1;
}
