/*
 * Stand-in for UNLHA32.DLL, the LHA archiver library, built as libunlha32.so beside BriteVan.exe.
 * It has the four members frmSave and frmFukugen call:
 *   Unlha(hwnd, cmdLine, output, size)  "a ARCHIVE PATTERN..." adds the files matching a Windows
 *       wildcard ('*' and '?' do not cross '\') to the archive, creating or extending it and
 *       replacing an entry of the same name, each entry under its file name alone;
 *       "x ARCHIVE DESTDIR\ *" and "e ARCHIVE DESTDIR\" extract every entry to DESTDIR followed by
 *       its name, overwriting. Quoted arguments keep their spaces; switches (-c, -m...) are taken
 *       and ignored. Returns 0 on success, nonzero on failure; nothing is written to output.
 *   UnlhaGetVersion, UnlhaGetRunning, UnlhaCheckArchive(file, mode).
 * Reading goes through Debian's liblhasa, so archives made on Windows restore; new entries are
 * stored without compression (-lh0-, level 0 headers). Paths are opened as Mono opens them: a
 * backslash is part of the file name, a slash separates folders.
 */
#include <dirent.h>
#include <ctype.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/stat.h>
#include <time.h>
#include <lhasa.h>

#define UNLHA_VERSION 325
#define ERROR_NOT_ARC_FILE 0x8015
#define ERROR_FILE_OPEN 0x8019
#define ERROR_COMMAND_NAME 0x8023
#define ERROR_NO_FILE 0x8024

typedef struct {
    char *name;
    unsigned char *data;
    size_t length;
    time_t timestamp;
} Entry;

typedef struct {
    Entry *items;
    int count;
} Entries;

static int running = 0;

static uint16_t crc16(const unsigned char *data, size_t length)
{
    uint16_t crc = 0;
    for (size_t i = 0; i < length; i++) {
        crc ^= data[i];
        for (int b = 0; b < 8; b++)
            crc = (crc & 1) ? (crc >> 1) ^ 0xA001 : crc >> 1;
    }
    return crc;
}

/* Splits a command line into words; a quoted part keeps its spaces. */
static int split_words(const char *line, char ***words)
{
    int count = 0;
    *words = NULL;
    while (*line) {
        while (*line == ' ' || *line == '\t')
            line++;
        if (!*line)
            break;
        char *word = malloc(strlen(line) + 1);
        size_t n = 0;
        int quoted = 0;
        while (*line && (quoted || (*line != ' ' && *line != '\t'))) {
            if (*line == '"')
                quoted = !quoted;
            else
                word[n++] = *line;
            line++;
        }
        word[n] = '\0';
        *words = realloc(*words, sizeof(char *) * (count + 1));
        (*words)[count++] = word;
    }
    return count;
}

/* Windows wildcard match without regard to case; '*' and '?' do not cross a '\'. */
static int wildcard_match(const char *pattern, const char *name)
{
    if (*pattern == '\0')
        return *name == '\0';
    if (*pattern == '*') {
        for (const char *p = name;; p++) {
            if (wildcard_match(pattern + 1, p))
                return 1;
            if (*p == '\0' || *p == '\\')
                return 0;
        }
    }
    if (*name == '\0' || (*pattern == '?' ? *name == '\\' : tolower((unsigned char)*pattern) != tolower((unsigned char)*name)))
        return 0;
    return wildcard_match(pattern + 1, name + 1);
}

/* The entry name: what follows the last '\' or '/'. */
static const char *base_name(const char *path)
{
    const char *name = path;
    for (const char *p = path; *p; p++)
        if (*p == '\\' || *p == '/')
            name = p + 1;
    return name;
}

/* Reads every entry of an existing archive; 0 when the file is not an LHA archive. */
static int read_archive(const char *path, Entries *entries)
{
    LHAInputStream *stream = lha_input_stream_from((char *)path);
    if (!stream)
        return 0;
    LHAReader *reader = lha_reader_new(stream);
    LHAFileHeader *header;
    int ok = 1, seen = 0;
    while ((header = lha_reader_next_file(reader)) != NULL) {
        seen = 1;
        if (strcmp(header->compress_method, LHA_COMPRESS_TYPE_DIR) == 0 || !header->filename)
            continue;
        Entry e;
        e.name = strdup(header->filename);
        e.length = header->length;
        e.timestamp = header->timestamp;
        e.data = malloc(e.length + 1);
        size_t got = 0, n;
        while (got < e.length && (n = lha_reader_read(reader, e.data + got, e.length - got)) > 0)
            got += n;
        if (got != e.length || crc16(e.data, e.length) != header->crc)
            ok = 0;
        entries->items = realloc(entries->items, sizeof(Entry) * (entries->count + 1));
        entries->items[entries->count++] = e;
    }
    lha_reader_free(reader);
    lha_input_stream_free(stream);
    return ok && seen;
}

static void free_entries(Entries *entries)
{
    for (int i = 0; i < entries->count; i++) {
        free(entries->items[i].name);
        free(entries->items[i].data);
    }
    free(entries->items);
}

static int load_file(const char *path, Entry *e)
{
    FILE *f = fopen(path, "rb");
    struct stat st;
    if (!f || fstat(fileno(f), &st) != 0) {
        if (f)
            fclose(f);
        return 0;
    }
    e->name = strdup(base_name(path));
    e->length = st.st_size;
    e->timestamp = st.st_mtime;
    e->data = malloc(e->length + 1);
    int ok = fread(e->data, 1, e->length, f) == e->length;
    fclose(f);
    return ok;
}

static void put_entry(Entries *entries, Entry e)
{
    for (int i = 0; i < entries->count; i++) {
        if (strcasecmp(entries->items[i].name, e.name) == 0) {
            free(entries->items[i].name);
            free(entries->items[i].data);
            entries->items[i] = e;
            return;
        }
    }
    entries->items = realloc(entries->items, sizeof(Entry) * (entries->count + 1));
    entries->items[entries->count++] = e;
}

static int compare_names(const void *a, const void *b)
{
    return strcmp(*(char *const *)a, *(char *const *)b);
}

/* Adds the files matching a Windows wildcard; one file reached under several names counts once. */
static int add_matches(Entries *entries, const char *pattern)
{
    const char *slash = strrchr(pattern, '/');
    char *dir = slash ? strndup(pattern, slash - pattern + 1) : strdup("./");
    const char *name_pattern = slash ? slash + 1 : pattern;
    DIR *d = opendir(dir);
    if (!d) {
        free(dir);
        return 0;
    }
    char **names = NULL;
    int count = 0;
    struct dirent *de;
    while ((de = readdir(d)) != NULL) {
        if (wildcard_match(name_pattern, de->d_name)) {
            names = realloc(names, sizeof(char *) * (count + 1));
            names[count++] = strdup(de->d_name);
        }
    }
    closedir(d);
    qsort(names, count, sizeof(char *), compare_names);
    int added = 0, ok = 1;
    struct stat *seen = calloc(count + 1, sizeof(struct stat));
    for (int i = 0; i < count; i++) {
        char *path = malloc(strlen(dir) + strlen(names[i]) + 1);
        sprintf(path, "%s%s", dir, names[i]);
        struct stat st;
        int repeat = stat(path, &st) != 0 || !S_ISREG(st.st_mode);
        for (int j = 0; j < added && !repeat; j++)
            repeat = seen[j].st_dev == st.st_dev && seen[j].st_ino == st.st_ino;
        if (!repeat) {
            Entry e;
            if (load_file(path, &e)) {
                seen[added++] = st;
                put_entry(entries, e);
            } else {
                ok = 0;
            }
        }
        free(path);
        free(names[i]);
    }
    free(seen);
    free(names);
    free(dir);
    return ok;
}

/* Writes the entries as a level 0 LHA archive, stored without compression (-lh0-). */
static int write_archive(const char *path, const Entries *entries)
{
    FILE *f = fopen(path, "wb");
    if (!f)
        return 0;
    for (int i = 0; i < entries->count; i++) {
        const Entry *e = &entries->items[i];
        size_t name_length = strlen(e->name);
        unsigned char h[22 + 255 + 2];
        if (name_length > 255)
            name_length = 255;
        struct tm *t = localtime(&e->timestamp);
        uint16_t dos_time = (t->tm_hour << 11) | (t->tm_min << 5) | (t->tm_sec / 2);
        uint16_t dos_date = ((t->tm_year - 80) << 9) | ((t->tm_mon + 1) << 5) | t->tm_mday;
        uint32_t length = (uint32_t)e->length;
        uint16_t crc = crc16(e->data, e->length);
        h[0] = (unsigned char)(22 + name_length);
        memcpy(h + 2, "-lh0-", 5);
        for (int b = 0; b < 4; b++) {
            h[7 + b] = (length >> (8 * b)) & 0xFF;
            h[11 + b] = (length >> (8 * b)) & 0xFF;
        }
        h[15] = dos_time & 0xFF;
        h[16] = dos_time >> 8;
        h[17] = dos_date & 0xFF;
        h[18] = dos_date >> 8;
        h[19] = 0x20;
        h[20] = 0;
        h[21] = (unsigned char)name_length;
        memcpy(h + 22, e->name, name_length);
        h[22 + name_length] = crc & 0xFF;
        h[23 + name_length] = crc >> 8;
        unsigned int sum = 0;
        for (size_t b = 2; b < 24 + name_length; b++)
            sum += h[b];
        h[1] = sum & 0xFF;
        fwrite(h, 1, 24 + name_length, f);
        fwrite(e->data, 1, e->length, f);
    }
    fputc(0, f);
    return fclose(f) == 0;
}

static int command_add(const char *archive, char **patterns, int count)
{
    Entries entries = {NULL, 0};
    struct stat st;
    int result = 0;
    if (stat(archive, &st) == 0 && !read_archive(archive, &entries))
        result = ERROR_NOT_ARC_FILE;
    for (int i = 0; i < count && result == 0; i++)
        if (!add_matches(&entries, patterns[i]))
            result = ERROR_FILE_OPEN;
    if (result == 0 && entries.count == 0)
        result = ERROR_NO_FILE;
    if (result == 0 && !write_archive(archive, &entries))
        result = ERROR_FILE_OPEN;
    free_entries(&entries);
    return result;
}

static int command_extract(const char *archive, const char *dest, char **patterns, int count)
{
    Entries entries = {NULL, 0};
    int result = read_archive(archive, &entries) ? 0 : ERROR_NOT_ARC_FILE;
    for (int i = 0; i < entries.count && result == 0; i++) {
        const Entry *e = &entries.items[i];
        int wanted = count == 0;
        for (int p = 0; p < count && !wanted; p++)
            wanted = wildcard_match(patterns[p], e->name);
        if (!wanted)
            continue;
        char *path = malloc(strlen(dest) + strlen(e->name) + 1);
        sprintf(path, "%s%s", dest, e->name);
        FILE *f = fopen(path, "wb");
        if (!f || fwrite(e->data, 1, e->length, f) != e->length)
            result = ERROR_FILE_OPEN;
        if (f && fclose(f) != 0)
            result = ERROR_FILE_OPEN;
        free(path);
    }
    free_entries(&entries);
    return result;
}

int Unlha(int hwnd, const char *cmdLine, char *output, int size)
{
    char **words;
    int count = split_words(cmdLine ? cmdLine : "", &words);
    char *command = NULL, *archive = NULL, *dest = "";
    char **patterns = malloc(sizeof(char *) * (count + 1));
    int patternCount = 0;
    for (int i = 0; i < count; i++) {
        size_t n = strlen(words[i]);
        if (words[i][0] == '-')
            continue;
        if (!command)
            command = words[i];
        else if (!archive)
            archive = words[i];
        else if (words[i][n - 1] == '\\' || words[i][n - 1] == '/')
            dest = words[i];
        else
            patterns[patternCount++] = words[i];
    }
    int result = ERROR_COMMAND_NAME;
    running = 1;
    if (command && archive && strcasecmp(command, "a") == 0 && patternCount > 0)
        result = command_add(archive, patterns, patternCount);
    else if (command && archive && (strcasecmp(command, "x") == 0 || strcasecmp(command, "e") == 0))
        result = command_extract(archive, dest, patterns, patternCount);
    running = 0;
    for (int i = 0; i < count; i++)
        free(words[i]);
    free(words);
    free(patterns);
    return result;
}

unsigned short UnlhaGetVersion(void)
{
    return UNLHA_VERSION;
}

int UnlhaGetRunning(void)
{
    return running;
}

int UnlhaCheckArchive(const char *fileName, int mode)
{
    Entries entries = {NULL, 0};
    int ok = fileName && read_archive(fileName, &entries);
    free_entries(&entries);
    return ok;
}
