/*
 * Stand-in for the few kernel32.dll functions that VellaZa declares, for Mono on Linux, where
 * Windows DLLs are not to be had. VellaZa.dll.config maps kernel32.dll to the libkernel32.so built
 * from this file. It reads and writes real INI files (sections, keys, defaults, deletion, section
 * names), gives paths back unchanged as their short form, and reports free disk space with statvfs.
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <ctype.h>
#include <stdint.h>
#include <sys/statvfs.h>

typedef struct { char **line; int count; } Ini;

static char *trim(char *s)
{
    char *end;
    while (isspace((unsigned char)*s)) s++;
    end = s + strlen(s);
    while (end > s && isspace((unsigned char)end[-1])) *--end = '\0';
    return s;
}

static void ini_insert(Ini *ini, int at, const char *text)
{
    ini->line = realloc(ini->line, sizeof(char *) * (ini->count + 1));
    memmove(ini->line + at + 1, ini->line + at, sizeof(char *) * (ini->count - at));
    ini->line[at] = strdup(text);
    ini->count++;
}

static void ini_remove(Ini *ini, int at)
{
    free(ini->line[at]);
    memmove(ini->line + at, ini->line + at + 1, sizeof(char *) * (ini->count - at - 1));
    ini->count--;
}

static void ini_load(Ini *ini, const char *file)
{
    char buf[65536];
    FILE *f = fopen(file, "r");
    ini->line = NULL;
    ini->count = 0;
    if (!f) return;
    while (fgets(buf, sizeof buf, f)) {
        buf[strcspn(buf, "\r\n")] = '\0';
        ini_insert(ini, ini->count, buf);
    }
    fclose(f);
}

static int ini_save(Ini *ini, const char *file)
{
    int i;
    FILE *f = fopen(file, "w");
    if (!f) return 0;
    for (i = 0; i < ini->count; i++) fprintf(f, "%s\r\n", ini->line[i]);
    fclose(f);
    return 1;
}

static void ini_free(Ini *ini)
{
    while (ini->count > 0) ini_remove(ini, ini->count - 1);
    free(ini->line);
}

/* The name of a "[name]" line, or NULL for any other line; the line is left unchanged. */
static const char *section_name(const char *line, char *out, size_t size)
{
    const char *s = line, *end;
    while (isspace((unsigned char)*s)) s++;
    if (*s != '[' || !(end = strchr(s, ']'))) return NULL;
    snprintf(out, size, "%.*s", (int)(end - s - 1), s + 1);
    return trim(out);
}

/* Index of the section's header line, or -1; *end is set to the line after its last entry. */
static int find_section(Ini *ini, const char *section, int *end)
{
    char name[1024];
    int i, start = -1;
    for (i = 0; i < ini->count; i++) {
        const char *n = section_name(ini->line[i], name, sizeof name);
        if (!n) continue;
        if (start >= 0) break;
        if (strcasecmp(n, section) == 0) start = i;
    }
    *end = i;
    if (start < 0) *end = ini->count;
    return start;
}

/* Index of the key's line in the section's lines, or -1; *value points into that line. */
static int find_key(Ini *ini, int start, int end, const char *key, char **value)
{
    int i;
    for (i = start + 1; i < end; i++) {
        char *eq = strchr(ini->line[i], '='), *copy;
        int match;
        if (!eq) continue;
        copy = strndup(ini->line[i], eq - ini->line[i]);
        match = strcasecmp(trim(copy), key) == 0;
        free(copy);
        if (match) {
            *value = eq + 1;
            return i;
        }
    }
    return -1;
}

static int copy_out(const char *text, char *buf, int size)
{
    int len = (int)strlen(text);
    if (size <= 0) return 0;
    if (len > size - 1) len = size - 1;
    memcpy(buf, text, len);
    buf[len] = '\0';
    return len;
}

int GetPrivateProfileStringA(const char *section, const char *key, const char *def, char *buf, int size, const char *file)
{
    Ini ini;
    int end, start, len;
    char *value = NULL, *copy;
    ini_load(&ini, file);
    start = find_section(&ini, section, &end);
    if (start >= 0 && find_key(&ini, start, end, key, &value) >= 0) {
        copy = strdup(value);
        len = copy_out(trim(copy), buf, size);
        free(copy);
    } else {
        len = copy_out(def ? def : "", buf, size);
    }
    ini_free(&ini);
    return len;
}

int GetPrivateProfileIntA(const char *section, const char *key, int def, const char *file)
{
    char buf[64];
    if (GetPrivateProfileStringA(section, key, "", buf, sizeof buf, file) == 0) return def;
    return (int)strtol(buf, NULL, 0);
}

int WritePrivateProfileStringA(const char *section, const char *key, const char *value, const char *file)
{
    Ini ini;
    int end, start, at, ok;
    char *old, *line;
    if (!section) return 1;
    ini_load(&ini, file);
    start = find_section(&ini, section, &end);
    if (!key) {
        while (start >= 0 && end > start) ini_remove(&ini, --end);
    } else if (!value) {
        if (start >= 0 && (at = find_key(&ini, start, end, key, &old)) >= 0) ini_remove(&ini, at);
    } else {
        line = malloc(strlen(key) + strlen(value) + 2);
        sprintf(line, "%s=%s", key, value);
        if (start < 0) {
            char *header = malloc(strlen(section) + 3);
            sprintf(header, "[%s]", section);
            ini_insert(&ini, ini.count, header);
            ini_insert(&ini, ini.count, line);
            free(header);
        } else if ((at = find_key(&ini, start, end, key, &old)) >= 0) {
            free(ini.line[at]);
            ini.line[at] = strdup(line);
        } else {
            /* New keys go after the section's last non-blank line. */
            while (end > start + 1 && trim(ini.line[end - 1])[0] == '\0') end--;
            ini_insert(&ini, end, line);
        }
        free(line);
    }
    ok = ini_save(&ini, file);
    ini_free(&ini);
    return ok;
}

/* Replaces the section's entries with the null-separated "key=value" list; NULL deletes it. */
int WritePrivateProfileSectionA(const char *section, const char *entries, const char *file)
{
    Ini ini;
    int end, start, ok;
    const char *p;
    ini_load(&ini, file);
    start = find_section(&ini, section, &end);
    if (start >= 0) {
        while (end > start + 1) ini_remove(&ini, --end);
        if (!entries) ini_remove(&ini, start);
    } else if (entries) {
        char *header = malloc(strlen(section) + 3);
        sprintf(header, "[%s]", section);
        ini_insert(&ini, ini.count, header);
        free(header);
        start = ini.count - 1;
    }
    for (p = entries, end = start + 1; p && *p; p += strlen(p) + 1) ini_insert(&ini, end++, p);
    ok = ini_save(&ini, file);
    ini_free(&ini);
    return ok;
}

/* Writes the section names, each ended by a null, then one more null. */
int GetPrivateProfileSectionNamesA(char *buf, int size, const char *file)
{
    Ini ini;
    char name[1024];
    int i, used = 0, len;
    if (size < 2) return 0;
    ini_load(&ini, file);
    for (i = 0; i < ini.count; i++) {
        if (!section_name(ini.line[i], name, sizeof name)) continue;
        len = (int)strlen(name);
        if (used + len + 2 > size) break;
        memcpy(buf + used, name, len + 1);
        used += len + 1;
    }
    buf[used] = '\0';
    ini_free(&ini);
    return used;
}

/* Linux has no short names, so the path comes back as it is. */
int GetShortPathNameA(const char *longPath, char *buf, int size)
{
    int len = (int)strlen(longPath);
    if (len >= size) return len + 1;
    memcpy(buf, longPath, len + 1);
    return len;
}

int GetDiskFreeSpaceExA(const char *directory, int64_t *userFree, int64_t *total, int64_t *totalFree)
{
    struct statvfs st;
    if (statvfs(directory ? directory : ".", &st) != 0) return 0;
    if (userFree) *userFree = (int64_t)st.f_bavail * st.f_frsize;
    if (total) *total = (int64_t)st.f_blocks * st.f_frsize;
    if (totalFree) *totalFree = (int64_t)st.f_bfree * st.f_frsize;
    return 1;
}
