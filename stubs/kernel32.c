/* Stand-in for the three kernel32 INI functions that src/SettingRecorder.vb declares
 * (GetPrivateProfileIntA, GetPrivateProfileStringA, WritePrivateProfileStringA), built as
 * libkernel32.so so that Mono finds it for the name "kernel32". It reads and writes a plain
 * INI file: "[section]" lines and "key=value" lines, names matched without regard to case.
 * Backslashes in the file name are taken as folder separators. */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

static char *trim(char *s)
{
    char *end;
    while (isspace((unsigned char)*s)) s++;
    end = s + strlen(s);
    while (end > s && isspace((unsigned char)end[-1])) *--end = '\0';
    return s;
}

static void local_path(const char *file_name, char *path, size_t size)
{
    size_t i;
    for (i = 0; file_name[i] && i + 1 < size; i++)
        path[i] = file_name[i] == '\\' ? '/' : file_name[i];
    path[i] = '\0';
}

/* The whole file as text, or NULL when it can't be read. */
static char *read_file(const char *file_name)
{
    char path[4096];
    FILE *f;
    long size;
    char *text;
    local_path(file_name, path, sizeof path);
    if (!(f = fopen(path, "rb"))) return NULL;
    fseek(f, 0, SEEK_END);
    size = ftell(f);
    rewind(f);
    text = malloc(size + 1);
    text[fread(text, 1, size, f)] = '\0';
    fclose(f);
    return text;
}

/* If the line is "[name]", puts name in *section and returns 1. */
static int section_line(char *line, char **section)
{
    char *close;
    if (*line != '[' || !(close = strchr(line, ']'))) return 0;
    *close = '\0';
    *section = trim(line + 1);
    return 1;
}

/* If the line is "name=value", puts the trimmed parts in *key and *value and returns 1. */
static int key_line(char *line, char **key, char **value)
{
    char *eq = strchr(line, '=');
    if (!eq) return 0;
    *eq = '\0';
    *key = trim(line);
    *value = trim(eq + 1);
    return 1;
}

/* Copies the value of section/key into out (size bytes); returns 1 when it was found. */
static int find_value(const char *section, const char *key, const char *file_name, char *out, size_t size)
{
    char *text = read_file(file_name), *line, *next, *name, *k, *v;
    int in_section = 0, found = 0;
    if (!text) return 0;
    for (line = text; line && !found; line = next) {
        next = strchr(line, '\n');
        if (next) *next++ = '\0';
        line = trim(line);
        if (section_line(line, &name))
            in_section = strcasecmp(name, section) == 0;
        else if (in_section && key_line(line, &k, &v) && strcasecmp(k, key) == 0) {
            snprintf(out, size, "%s", v);
            found = 1;
        }
    }
    free(text);
    return found;
}

unsigned int GetPrivateProfileIntA(const char *section, const char *key, int default_value, const char *file_name)
{
    char value[64];
    if (!find_value(section, key, file_name, value, sizeof value)) return default_value;
    return (unsigned int)atoi(value);
}

unsigned int GetPrivateProfileStringA(const char *section, const char *key, const char *default_value,
                                      char *returned, unsigned int size, const char *file_name)
{
    if (size == 0) return 0;
    if (!find_value(section, key, file_name, returned, size))
        snprintf(returned, size, "%s", default_value ? default_value : "");
    return (unsigned int)strlen(returned);
}

int WritePrivateProfileStringA(const char *section, const char *key, const char *value, const char *file_name)
{
    char path[4096], *text = read_file(file_name), *line, *next, *name, *k, *v, *copy;
    int in_section = 0, seen = 0, done = 0;
    FILE *f;
    local_path(file_name, path, sizeof path);
    if (!(f = fopen(path, "wb"))) {
        free(text);
        return 0;
    }
    for (line = text; line && *line; line = next) {
        next = strchr(line, '\n');
        if (next) *next++ = '\0';
        copy = strdup(line);
        if (section_line(trim(copy), &name)) {
            if (in_section && !done) {
                fprintf(f, "%s=%s\n", key, value);
                done = 1;
            }
            in_section = strcasecmp(name, section) == 0;
            seen |= in_section;
        } else if (in_section && !done && key_line(copy, &k, &v) && strcasecmp(k, key) == 0) {
            fprintf(f, "%s=%s\n", key, value);
            done = 1;
            free(copy);
            continue;
        }
        free(copy);
        fprintf(f, "%s\n", line);
    }
    if (!done) {
        if (!seen) fprintf(f, "[%s]\n", section);
        fprintf(f, "%s=%s\n", key, value);
    }
    free(text);
    return fclose(f) == 0;
}
