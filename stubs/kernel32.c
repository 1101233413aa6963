/* Stand-in for the two INI calls of Windows' kernel32 that modINI declares:
 * GetPrivateProfileStringW and WritePrivateProfileStringW. Built as libkernel32.so beside the
 * exe. Mono passes the strings as UTF-8 and copies the returned buffer back as UTF-8; paths come
 * with backslashes. Sections and keys match without case, as on Windows. A reader holds a shared
 * lock on the file and a writer an exclusive one from its read until it has renamed the changed
 * copy over the file, so that no process sees another's half-written file and no write is lost,
 * as on Windows. */
#include <ctype.h>
#include <fcntl.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/file.h>
#include <sys/stat.h>
#include <unistd.h>

static char *unix_path(const char *path)
{
    char *p = strdup(path), *c;
    for (c = p; *c; c++)
        if (*c == '\\')
            *c = '/';
    return p;
}

/* Opens the file and locks it: shared to read it, exclusive to change it. A writer that waited
 * for a file that has been replaced since tries again on the new one. */
static FILE *open_locked(const char *upath, int write)
{
    struct stat opened, named;
    int fd;
    while ((fd = open(upath, write ? O_RDONLY | O_CREAT : O_RDONLY, 0666)) >= 0) {
        flock(fd, write ? LOCK_EX : LOCK_SH);
        if (fstat(fd, &opened) == 0 && stat(upath, &named) == 0 && opened.st_ino == named.st_ino)
            return fdopen(fd, "rb");
        close(fd);
    }
    return NULL;
}

static char *read_file(FILE *f)
{
    char *text;
    long size = 0;
    if (f) {
        fseek(f, 0, SEEK_END);
        size = ftell(f);
        fseek(f, 0, SEEK_SET);
    }
    text = calloc(size + 1, 1);
    if (f) {
        size = (long)fread(text, 1, size, f);
        text[size] = 0;
    }
    return text;
}

static char *trim(char *s)
{
    char *end;
    while (isspace((unsigned char)*s))
        s++;
    end = s + strlen(s);
    while (end > s && isspace((unsigned char)end[-1]))
        *--end = 0;
    return s;
}

/* Finds the line holding key in section. On return *line_start and *line_end bound that line
 * (the end of the section when the key is missing, the end of the text when the section is).
 * Returns 2 when the key was found, 1 when only the section was, 0 when neither. */
static int find_key(const char *text, const char *section, const char *key,
                    const char **line_start, const char **line_end)
{
    const char *p = text, *section_end = NULL;
    int in_section = 0;
    while (*p) {
        const char *eol = strchr(p, '\n');
        const char *next = eol ? eol + 1 : p + strlen(p);
        size_t len = (size_t)(next - p);
        char *line = strndup(p, len), *t = trim(line);
        if (*t == '[') {
            char *close = strchr(t, ']');
            if (in_section) {
                free(line);
                break;
            }
            if (close) {
                *close = 0;
                in_section = strcasecmp(trim(t + 1), section) == 0;
            }
            if (in_section)
                section_end = next;
        } else if (in_section) {
            char *eq = strchr(t, '=');
            if (*t)
                section_end = next;
            if (eq) {
                *eq = 0;
                if (strcasecmp(trim(t), key) == 0) {
                    *line_start = p;
                    *line_end = next;
                    free(line);
                    return 2;
                }
            }
        }
        free(line);
        p = next;
    }
    *line_start = *line_end = section_end ? section_end : p;
    return section_end ? 1 : 0;
}

/* Copies the key's value, or the default when it is missing, and returns the number of
 * characters copied. */
int GetPrivateProfileStringW(const char *section, const char *key, const char *def,
                             char *buffer, int size, const char *path)
{
    char *upath = unix_path(path), *text, *value = strdup(def ? def : "");
    FILE *f = open_locked(upath, 0);
    const char *start, *end;
    int count = 0, i;
    text = read_file(f);
    if (f)
        fclose(f);
    free(upath);
    if (section && key && find_key(text, section, key, &start, &end) == 2) {
        char *line = strndup(start, (size_t)(end - start));
        free(value);
        value = strdup(trim(strchr(line, '=') + 1));
        free(line);
    }
    if (size > 0) {
        for (i = 0; value[i] && i < size - 1; i++) {
            buffer[i] = value[i];
            if (((unsigned char)value[i] & 0xC0) != 0x80)
                count++;
        }
        buffer[i] = 0;
    }
    free(value);
    free(text);
    return count;
}

/* Writes key=value into section, replacing the key's line in place, adding the key at the end
 * of its section, or adding the section at the end of the file. Returns 1 on success. */
int WritePrivateProfileStringW(const char *section, const char *key, const char *value,
                               const char *path)
{
    char *text, *upath, *tmp;
    const char *start, *end;
    FILE *locked, *f;
    int found, ok;
    if (!section || !key || !value)
        return 0;
    upath = unix_path(path);
    tmp = malloc(strlen(upath) + 5);
    sprintf(tmp, "%s.tmp", upath);
    locked = open_locked(upath, 1);
    text = read_file(locked);
    found = find_key(text, section, key, &start, &end);
    f = locked ? fopen(tmp, "wb") : NULL;
    if (!f) {
        if (locked)
            fclose(locked);
        free(tmp);
        free(upath);
        free(text);
        return 0;
    }
    fwrite(text, 1, (size_t)(start - text), f);
    if (found == 0) {
        if (start > text && start[-1] != '\n')
            fputs("\r\n", f);
        fprintf(f, "[%s]\r\n", section);
    }
    fprintf(f, "%s=%s\r\n", key, value);
    fputs(end, f);
    ok = fclose(f) == 0 && rename(tmp, upath) == 0;
    fclose(locked);
    free(tmp);
    free(upath);
    free(text);
    return ok;
}
