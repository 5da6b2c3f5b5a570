/*
 * Stand-in for the three Windows kernel32 functions that the program declares, for Mono on
 * Linux: built into libkernel32.so beside ZENTALIX.LMS.exe, where Mono finds it for both
 * Lib "kernel32" and Lib "kernel32.dll".
 *   GetPrivateProfileStringA / WritePrivateProfileStringA: read and write real INI files.
 *   SetProcessWorkingSetSize: there is no working set to trim here; it reports success.
 * Paths may use backslashes, as the program builds them; they are read as '/'.
 */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

typedef struct { char **line; int count; } Ini;

static char *unix_path(const char *path) {
    char *p = strdup(path), *c;
    for (c = p; *c; c++) if (*c == '\\') *c = '/';
    return p;
}

static char *trim(char *s) {
    char *e;
    while (isspace((unsigned char)*s)) s++;
    e = s + strlen(s);
    while (e > s && isspace((unsigned char)e[-1])) *--e = 0;
    return s;
}

static void ini_add(Ini *ini, int at, const char *text) {
    ini->line = realloc(ini->line, sizeof(char *) * (ini->count + 1));
    memmove(ini->line + at + 1, ini->line + at, sizeof(char *) * (ini->count - at));
    ini->line[at] = strdup(text);
    ini->count++;
}

static void ini_remove(Ini *ini, int at) {
    free(ini->line[at]);
    memmove(ini->line + at, ini->line + at + 1, sizeof(char *) * (ini->count - at - 1));
    ini->count--;
}

static void ini_read(Ini *ini, const char *path) {
    char buf[4096];
    FILE *f = fopen(path, "r");
    ini->line = NULL; ini->count = 0;
    if (!f) return;
    while (fgets(buf, sizeof buf, f)) {
        buf[strcspn(buf, "\r\n")] = 0;
        ini_add(ini, ini->count, buf);
    }
    fclose(f);
}

static void ini_free(Ini *ini) {
    while (ini->count) ini_remove(ini, ini->count - 1);
    free(ini->line);
}

/* Index of the [section] line, or -1. */
static int find_section(Ini *ini, const char *section) {
    for (int i = 0; i < ini->count; i++) {
        char *copy = strdup(ini->line[i]), *t = trim(copy);
        size_t n = strlen(t);
        int hit = n >= 2 && t[0] == '[' && t[n - 1] == ']' &&
                  n - 2 == strlen(section) && strncasecmp(t + 1, section, n - 2) == 0;
        free(copy);
        if (hit) return i;
    }
    return -1;
}

/* Index just past the section's last line. */
static int section_end(Ini *ini, int sec) {
    int i = sec + 1;
    while (i < ini->count && trim(ini->line[i])[0] != '[') i++;
    return i;
}

/* Index of key's line inside the section, or -1; *value points into that line. */
static int find_key(Ini *ini, int sec, const char *key, char **value) {
    for (int i = sec + 1; i < section_end(ini, sec); i++) {
        char *eq = strchr(ini->line[i], '=');
        if (!eq) continue;
        char *name = strndup(ini->line[i], eq - ini->line[i]);
        int hit = strcasecmp(trim(name), key) == 0;
        free(name);
        if (hit) { if (value) *value = eq + 1; return i; }
    }
    return -1;
}

unsigned int GetPrivateProfileStringA(const char *section, const char *key, const char *def,
                                      char *buffer, unsigned int size, const char *file) {
    Ini ini;
    char *path = unix_path(file), *value = NULL, *text;
    unsigned int n;
    if (size == 0) { free(path); return 0; }
    ini_read(&ini, path);
    int sec = find_section(&ini, section);
    if (sec >= 0 && find_key(&ini, sec, key, &value) >= 0) {
        text = strdup(value);
    } else {
        text = strdup(def ? def : "");
    }
    char *t = trim(text);
    n = strlen(t);
    if (n > size - 1) n = size - 1;
    memcpy(buffer, t, n);
    buffer[n] = 0;
    free(text);
    ini_free(&ini);
    free(path);
    return n;
}

int WritePrivateProfileStringA(const char *section, const char *key, const char *value,
                               const char *file) {
    Ini ini;
    char *path = unix_path(file);
    FILE *f;
    if (!section) { free(path); return 0; }
    ini_read(&ini, path);
    int sec = find_section(&ini, section);
    if (!key) {
        if (sec >= 0) {
            int end = section_end(&ini, sec);
            while (end-- > sec) ini_remove(&ini, sec);
        }
    } else {
        int at = sec >= 0 ? find_key(&ini, sec, key, NULL) : -1;
        if (!value) {
            if (at >= 0) ini_remove(&ini, at);
        } else {
            char *entry = malloc(strlen(key) + strlen(value) + 2);
            sprintf(entry, "%s=%s", key, value);
            if (sec < 0) {
                char *head = malloc(strlen(section) + 3);
                sprintf(head, "[%s]", section);
                ini_add(&ini, ini.count, head);
                free(head);
                sec = ini.count - 1;
            }
            if (at >= 0) {
                free(ini.line[at]);
                ini.line[at] = strdup(entry);
            } else {
                int end = section_end(&ini, sec);
                while (end > sec + 1 && trim(ini.line[end - 1])[0] == 0) end--;
                ini_add(&ini, end, entry);
            }
            free(entry);
        }
    }
    f = fopen(path, "w");
    if (f) {
        for (int i = 0; i < ini.count; i++) fprintf(f, "%s\n", ini.line[i]);
        fclose(f);
    }
    ini_free(&ini);
    free(path);
    return f != NULL;
}

int SetProcessWorkingSetSize(void *process, int minimum, int maximum) {
    (void)process; (void)minimum; (void)maximum;
    return 1;
}
