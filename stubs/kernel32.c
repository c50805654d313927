/*
 * Stand-in for the two kernel32 calls that src/SetIni.vb declares, which Linux lacks:
 * GetPrivateProfileStringA and WritePrivateProfileStringA. The build compiles it to
 * libkernel32.so beside the exe, where Mono finds it for "kernel32".
 * Paths come in Windows form: "\" counts as a separator and the file name matches without
 * regard to case. Section and key names match without regard to case too.
 */
#include <dirent.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <ctype.h>

/* The path with "/" for "\", and the file name replaced by an existing one that differs only in case. */
static char *resolve_path(const char *windows_path)
{
    char *path = malloc(strlen(windows_path) + 256);
    strcpy(path, windows_path);
    for (char *c = path; *c; c++)
        if (*c == '\\')
            *c = '/';
    char *slash = strrchr(path, '/');
    const char *dir = slash ? path : ".";
    char *name = slash ? slash + 1 : path;
    if (slash)
        *slash = '\0';
    DIR *d = opendir(dir);
    if (slash)
        *slash = '/';
    if (!d)
        return path;
    struct dirent *entry;
    while ((entry = readdir(d)) != NULL) {
        if (strcasecmp(entry->d_name, name) == 0 && strlen(entry->d_name) < 256) {
            strcpy(name, entry->d_name);
            break;
        }
    }
    closedir(d);
    return path;
}

static char *trim(char *s)
{
    while (isspace((unsigned char)*s))
        s++;
    char *end = s + strlen(s);
    while (end > s && isspace((unsigned char)end[-1]))
        *--end = '\0';
    return s;
}

/* Whether the line is "[section]"; sets *is_header when it is any section header. */
static int is_section(char *line, const char *section, int *is_header)
{
    char buf[1024];
    snprintf(buf, sizeof buf, "%s", line);
    char *t = trim(buf);
    size_t n = strlen(t);
    *is_header = n >= 2 && t[0] == '[' && t[n - 1] == ']';
    if (!*is_header)
        return 0;
    t[n - 1] = '\0';
    return strcasecmp(trim(t + 1), section) == 0;
}

/* Whether the line is "key=..."; sets *value to the text after "=" (trimmed, in buf). */
static int is_key(const char *line, const char *key, char *buf, size_t size, char **value)
{
    snprintf(buf, size, "%s", line);
    char *eq = strchr(buf, '=');
    if (!eq)
        return 0;
    *eq = '\0';
    if (strcasecmp(trim(buf), key) != 0)
        return 0;
    *value = trim(eq + 1);
    return 1;
}

int GetPrivateProfileStringA(const char *section, const char *key, const char *def,
                             char *returned, int size, const char *file_name)
{
    const char *result = def ? def : "";
    char line[4096], buf[4096], *value = NULL;
    char *path = resolve_path(file_name);
    FILE *f = fopen(path, "r");
    free(path);
    if (f) {
        int in_section = 0, header;
        while (fgets(line, sizeof line, f)) {
            line[strcspn(line, "\r\n")] = '\0';
            if (is_section(line, section, &header))
                in_section = 1;
            else if (header)
                in_section = 0;
            else if (in_section && is_key(line, key, buf, sizeof buf, &value)) {
                result = value;
                break;
            }
        }
        fclose(f);
    }
    if (size <= 0)
        return 0;
    int n = (int)strlen(result);
    if (n > size - 1)
        n = size - 1;
    memcpy(returned, result, n);
    returned[n] = '\0';
    return n;
}

/*
 * Under Mono, a VB Declare copies each ByVal String back from its buffer after the call, taking
 * as many bytes as the string has characters. For UTF-8 text such as the department names that
 * cuts a character in two and throws, so the value's buffer is blanked once it is written; the
 * caller never reads it back.
 */
int WritePrivateProfileStringA(const char *section, const char *key, char *value,
                               const char *file_name)
{
    char *path = resolve_path(file_name);
    size_t cap = 4096, len = 0;
    char *out = malloc(cap), line[4096], buf[4096], *old;
    int in_section = 0, found_section = 0, written = 0, header;
    FILE *f = fopen(path, "r");
    /* Appends text to the new contents of the file. */
#define EMIT(text) do { size_t l = strlen(text); \
        while (len + l + 1 > cap) out = realloc(out, cap *= 2); \
        memcpy(out + len, text, l); len += l; out[len] = '\0'; } while (0)
#define EMIT_ENTRY() do { EMIT(key); EMIT("="); EMIT(value); EMIT("\n"); written = 1; } while (0)
    out[0] = '\0';
    if (f) {
        while (fgets(line, sizeof line, f)) {
            line[strcspn(line, "\r\n")] = '\0';
            if (is_section(line, section, &header)) {
                in_section = found_section = 1;
            } else if (header) {
                if (in_section && !written)
                    EMIT_ENTRY();
                in_section = 0;
            } else if (in_section && !written && is_key(line, key, buf, sizeof buf, &old)) {
                EMIT_ENTRY();
                continue;
            }
            EMIT(line); EMIT("\n");
        }
        fclose(f);
    }
    if (!found_section) {
        EMIT("["); EMIT(section); EMIT("]\n");
    }
    if (!written)
        EMIT_ENTRY();
    f = fopen(path, "w");
    free(path);
    int ok = f != NULL && fwrite(out, 1, len, f) == len;
    if (f && fclose(f) != 0)
        ok = 0;
    free(out);
    memset(value, ' ', strlen(value));
    return ok;
}
