/*
 * Stand-in for the INI-file calls of Windows' kernel32.dll, built as libkernel32.so and placed
 * beside each program. It exports the two names the programs' Declares bind to under Mono
 * (GetPrivateProfileString for the Auto declares, WritePrivateProfileStringA), with Windows'
 * rules: [section] and key matched without regard to case, the default when the file, the section
 * or the key is missing, the value cut to fit the buffer, writing creates the file and the
 * section, a NULL key deletes the section and a NULL value deletes the key. Text is UTF-8, and the
 * file name is opened as Mono opens paths (a backslash is part of the name).
 */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

typedef struct {
    char **lines;
    int count;
} IniFile;

static void ini_read(const char *path, IniFile *ini)
{
    ini->lines = NULL;
    ini->count = 0;
    FILE *f = fopen(path, "rb");
    if (!f)
        return;
    char *line = NULL;
    size_t cap = 0;
    ssize_t len;
    while ((len = getline(&line, &cap, f)) >= 0) {
        while (len > 0 && (line[len - 1] == '\n' || line[len - 1] == '\r'))
            line[--len] = '\0';
        ini->lines = realloc(ini->lines, sizeof(char *) * (ini->count + 1));
        ini->lines[ini->count++] = strdup(line);
    }
    free(line);
    fclose(f);
}

static int ini_write(const char *path, const IniFile *ini)
{
    FILE *f = fopen(path, "wb");
    if (!f)
        return 0;
    for (int i = 0; i < ini->count; i++)
        fprintf(f, "%s\r\n", ini->lines[i]);
    return fclose(f) == 0;
}

static void ini_free(IniFile *ini)
{
    for (int i = 0; i < ini->count; i++)
        free(ini->lines[i]);
    free(ini->lines);
}

/* Copies s without its leading and trailing blanks. */
static char *trimmed(const char *s, size_t len)
{
    while (len > 0 && isspace((unsigned char)*s)) {
        s++;
        len--;
    }
    while (len > 0 && isspace((unsigned char)s[len - 1]))
        len--;
    char *r = malloc(len + 1);
    memcpy(r, s, len);
    r[len] = '\0';
    return r;
}

/* The section name of a "[name]" line, or NULL for any other line. */
static char *section_of(const char *line)
{
    while (isspace((unsigned char)*line))
        line++;
    if (*line != '[')
        return NULL;
    const char *end = strchr(line, ']');
    if (!end)
        return NULL;
    return trimmed(line + 1, end - line - 1);
}

/* The key of a "key=value" line, or NULL for any other line. */
static char *key_of(const char *line)
{
    const char *eq = strchr(line, '=');
    if (!eq || *line == ';')
        return NULL;
    return trimmed(line, eq - line);
}

/* Finds the section's header line and the line after its last line; -1 when it is missing. */
static int find_section(const IniFile *ini, const char *section, int *end)
{
    int start = -1;
    for (int i = 0; i < ini->count; i++) {
        char *name = section_of(ini->lines[i]);
        if (name) {
            int same = strcasecmp(name, section) == 0;
            free(name);
            if (start >= 0) {
                *end = i;
                return start;
            }
            if (same)
                start = i;
        }
    }
    *end = ini->count;
    return start;
}

static int find_key(const IniFile *ini, int start, int end, const char *key)
{
    for (int i = start + 1; i < end; i++) {
        char *name = key_of(ini->lines[i]);
        if (name) {
            int same = strcasecmp(name, key) == 0;
            free(name);
            if (same)
                return i;
        }
    }
    return -1;
}

static void remove_lines(IniFile *ini, int from, int to)
{
    for (int i = from; i < to; i++)
        free(ini->lines[i]);
    memmove(ini->lines + from, ini->lines + to, sizeof(char *) * (ini->count - to));
    ini->count -= to - from;
}

static void insert_line(IniFile *ini, int at, char *line)
{
    ini->lines = realloc(ini->lines, sizeof(char *) * (ini->count + 1));
    memmove(ini->lines + at + 1, ini->lines + at, sizeof(char *) * (ini->count - at));
    ini->lines[at] = line;
    ini->count++;
}

unsigned int GetPrivateProfileString(const char *section, const char *key, const char *def,
                                     char *buffer, unsigned int size, const char *path)
{
    if (!buffer || size == 0)
        return 0;
    IniFile ini;
    ini_read(path, &ini);
    char *value = trimmed(def ? def : "", def ? strlen(def) : 0);
    int end;
    int start = section && key ? find_section(&ini, section, &end) : -1;
    int at = start >= 0 ? find_key(&ini, start, end, key) : -1;
    if (at >= 0) {
        const char *raw = strchr(ini.lines[at], '=') + 1;
        free(value);
        value = trimmed(raw, strlen(raw));
        size_t n = strlen(value);
        if (n >= 2 && (value[0] == '"' || value[0] == '\'') && value[n - 1] == value[0]) {
            memmove(value, value + 1, n - 2);
            value[n - 2] = '\0';
        }
    }
    size_t n = strlen(value);
    if (n > size - 1) {
        n = size - 1;
        while (n > 0 && ((unsigned char)value[n] & 0xC0) == 0x80)
            n--; /* never cut a UTF-8 character in two */
    }
    memcpy(buffer, value, n);
    buffer[n] = '\0';
    free(value);
    ini_free(&ini);
    return (unsigned int)n;
}

int WritePrivateProfileStringA(const char *section, const char *key, const char *value,
                               const char *path)
{
    if (!section)
        return 0;
    IniFile ini;
    ini_read(path, &ini);
    int end;
    int start = find_section(&ini, section, &end);
    if (!key) {
        if (start >= 0)
            remove_lines(&ini, start, end);
    } else {
        int at = start >= 0 ? find_key(&ini, start, end, key) : -1;
        if (!value) {
            if (at >= 0)
                remove_lines(&ini, at, at + 1);
        } else {
            char *line = malloc(strlen(key) + strlen(value) + 2);
            sprintf(line, "%s=%s", key, value);
            if (at >= 0) {
                free(ini.lines[at]);
                ini.lines[at] = line;
            } else {
                if (start < 0) {
                    char *header = malloc(strlen(section) + 3);
                    sprintf(header, "[%s]", section);
                    insert_line(&ini, ini.count, header);
                    start = ini.count - 1;
                    end = ini.count;
                }
                while (end > start + 1 && ini.lines[end - 1][0] == '\0')
                    end--; /* after the section's last line, before its blank lines */
                insert_line(&ini, end, line);
            }
        }
    }
    int ok = ini_write(path, &ini);
    ini_free(&ini);
    return ok;
}
