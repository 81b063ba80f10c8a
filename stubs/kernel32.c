/* Stand-in for the two KERNEL32.DLL calls of ini.vb, which Mono does not have:
 * GetPrivateProfileStringA and WritePrivateProfileStringA, working on a real INI file.
 * src/adi2csv.vbproj builds it as libkernel32.so next to adi2csv.exe, and the dllmap in
 * src/App.config sends the calls here. A '\' in a file name is taken as a path separator. */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

#define LINE 4096

static FILE *open_ini(const char *name, const char *mode)
{
    char path[LINE], *p;
    snprintf(path, sizeof path, "%s", name);
    for (p = path; *p; p++)
        if (*p == '\\')
            *p = '/';
    return fopen(path, mode);
}

static char *trim(char *s)
{
    char *e;
    while (isspace((unsigned char)*s))
        s++;
    e = s + strlen(s);
    while (e > s && isspace((unsigned char)e[-1]))
        *--e = '\0';
    return s;
}

/* Reads a line, given in buf, as a section header or a key: returns 1 for a header of section
 * app, 2 for another header, 3 for the key, 0 for anything else. *value gets the key's value. */
static int parse(char *buf, const char *app, const char *key, char **value)
{
    char *s = trim(buf), *e;
    if (*s == '[') {
        if ((e = strchr(s, ']')) != NULL)
            *e = '\0';
        return strcasecmp(trim(s + 1), app) == 0 ? 1 : 2;
    }
    if ((e = strchr(s, '=')) == NULL)
        return 0;
    *e = '\0';
    *value = trim(e + 1);
    return strcasecmp(trim(s), key) == 0 ? 3 : 0;
}

int GetPrivateProfileStringA(const char *app, const char *key, const char *def,
                             char *ret, int size, const char *file)
{
    char buf[LINE], *value = NULL;
    const char *found = def ? def : "";
    int in = 0, kind, n;
    FILE *f = open_ini(file, "r");

    while (f && fgets(buf, sizeof buf, f)) {
        kind = parse(buf, app, key, &value);
        if (kind == 1 || kind == 2)
            in = kind == 1;
        else if (in && kind == 3) {
            found = value;
            break;
        }
    }
    n = size > 0 ? (int)strlen(found) : 0;
    if (n > size - 1)
        n = size - 1;
    if (size > 0) {
        memmove(ret, found, n);
        ret[n] = '\0';
    }
    if (f)
        fclose(f);
    return n;
}

/* Replaces the key in its section, or adds it and the section, creating the file. */
int WritePrivateProfileStringA(const char *app, const char *key, const char *value,
                               const char *file)
{
    char buf[LINE], copy[LINE], *old, **lines = NULL;
    size_t n = 0, i;
    int in = 0, done = 0, kind;
    FILE *f = open_ini(file, "r");

    while (f && fgets(buf, sizeof buf, f)) {
        lines = realloc(lines, (n + 1) * sizeof *lines);
        lines[n++] = strdup(buf);
    }
    if (f)
        fclose(f);
    if ((f = open_ini(file, "w")) == NULL)
        return 0;
    for (i = 0; i < n; i++) {
        strcpy(copy, lines[i]);
        kind = parse(copy, app, key, &old);
        if (kind == 1 || kind == 2) {
            if (in && !done)
                fprintf(f, "%s=%s\n", key, value);
            done |= in;
            in = kind == 1;
        }
        if (in && kind == 3) {
            if (!done)
                fprintf(f, "%s=%s\n", key, value);
            done = 1;
        } else
            fprintf(f, "%s%s", lines[i], strchr(lines[i], '\n') ? "" : "\n");
        free(lines[i]);
    }
    free(lines);
    if (!done) {
        if (!in)
            fprintf(f, "[%s]\n", app);
        fprintf(f, "%s=%s\n", key, value);
    }
    fclose(f);
    return 1;
}
