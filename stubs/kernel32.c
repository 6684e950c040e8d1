/*
 * Stand-in for the five Windows kernel32 functions that IniFile declares, for machines
 * without Windows. The build compiles it into libkernel32.so beside the exe, and App.config
 * maps kernel32.dll to it for Mono (os="!windows"); on Windows the real kernel32 serves.
 * Strings come in as UTF-16 and are handled as UTF-8 (glibc's iconv converts them); INI
 * files are read and written as UTF-8 text.
 */
#include <fcntl.h>
#include <iconv.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <unistd.h>

typedef uint16_t WCHAR;

static char *to_utf8(const WCHAR *text)
{
    size_t length = 0;
    if (text == NULL)
        return NULL;
    while (text[length])
        length++;
    size_t inLeft = length * 2, outLeft = length * 3 + 1;
    char *result = calloc(outLeft, 1), *in = (char *)text, *out = result;
    iconv_t cd = iconv_open("UTF-8", "UTF-16LE");
    iconv(cd, &in, &inLeft, &out, &outLeft);
    iconv_close(cd);
    return result;
}

/* Copies text into buffer as UTF-16, cut to size - 1 units and NUL-terminated; returns the units copied. */
static unsigned to_utf16(const char *text, WCHAR *buffer, unsigned size)
{
    if (size == 0)
        return 0;
    size_t inLeft = strlen(text), outLeft = (size_t)(size - 1) * 2;
    char *in = (char *)text, *out = (char *)buffer;
    iconv_t cd = iconv_open("UTF-16LE", "UTF-8");
    iconv(cd, &in, &inLeft, &out, &outLeft);
    iconv_close(cd);
    unsigned count = (unsigned)((out - (char *)buffer) / 2);
    buffer[count] = 0;
    return count;
}

static char *read_all(const char *path)
{
    FILE *file = fopen(path, "rb");
    if (file == NULL)
        return NULL;
    fseek(file, 0, SEEK_END);
    long size = ftell(file);
    rewind(file);
    char *text = calloc((size_t)size + 1, 1);
    if (fread(text, 1, (size_t)size, file) != (size_t)size)
        text[0] = 0;
    fclose(file);
    return text;
}

/* Trims white space at both ends of [start, end) in place and returns the new start. */
static char *trim(char *start, char *end)
{
    while (start < end && (*start == ' ' || *start == '\t'))
        start++;
    while (end > start && (end[-1] == ' ' || end[-1] == '\t' || end[-1] == '\r'))
        end--;
    *end = 0;
    return start;
}

/* The section name of a "[name]" line, or NULL for any other line. The line is changed. */
static char *section_of(char *line)
{
    char *start = trim(line, line + strlen(line)), *close;
    if (*start != '[' || (close = strchr(start, ']')) == NULL)
        return NULL;
    return trim(start + 1, close);
}

/* The value of a "key=value" line whose key is key, or NULL. The line is changed. */
static char *value_of(char *line, const char *key)
{
    char *equals = strchr(line, '=');
    if (equals == NULL)
        return NULL;
    char *value = trim(equals + 1, equals + strlen(equals));
    return strcasecmp(trim(line, equals), key) == 0 ? value : NULL;
}

static int is_blank(const char *line)
{
    return line[strspn(line, " \t\r")] == 0;
}

unsigned GetPrivateProfileStringW(const WCHAR *section, const WCHAR *key, const WCHAR *defaultValue,
                                  WCHAR *buffer, unsigned size, const WCHAR *fileName)
{
    char *path = to_utf8(fileName), *name = to_utf8(section), *wanted = to_utf8(key);
    char *fallback = defaultValue ? to_utf8(defaultValue) : strdup("");
    char *text = path ? read_all(path) : NULL, *found = NULL;
    int inSection = 0;
    for (char *line = text; line != NULL && found == NULL && *line; ) {
        char *next = strchr(line, '\n'), *header;
        if (next)
            *next++ = 0;
        if ((header = section_of(line)) != NULL)
            inSection = name && strcasecmp(header, name) == 0;
        else if (inSection && wanted)
            found = value_of(line, wanted);
        line = next;
    }
    unsigned count = to_utf16(found ? found : trim(fallback, fallback + strlen(fallback)), buffer, size);
    free(path), free(name), free(wanted), free(fallback), free(text);
    return count;
}

int WritePrivateProfileStringW(const WCHAR *section, const WCHAR *key, const WCHAR *value, const WCHAR *fileName)
{
    char *path = to_utf8(fileName), *name = to_utf8(section), *wanted = to_utf8(key), *newValue = to_utf8(value);
    char *text = path ? read_all(path) : NULL, *output = NULL;
    size_t outputSize = 0;
    int inSection = 0, done = 0, blanks = 0;
    FILE *out = open_memstream(&output, &outputSize);
    for (char *line = text; line != NULL && *line; ) {
        char *next = strchr(line, '\n');
        if (next)
            *next++ = 0;
        line[strcspn(line, "\r")] = 0;
        char *copy = strdup(line), *header = section_of(copy);
        if (inSection && header == NULL && is_blank(line)) {
            blanks++; /* held back: a new key goes after the last filled line of its section */
        } else {
            if (header != NULL && inSection && !done && newValue)
                fprintf(out, "%s=%s\r\n", wanted, newValue), done = 1;
            for (; blanks > 0; blanks--)
                fputs("\r\n", out);
            if (header != NULL)
                inSection = strcasecmp(header, name) == 0;
            if (header == NULL && inSection && value_of(copy, wanted) != NULL) {
                if (!done && newValue)
                    fprintf(out, "%s=%s\r\n", wanted, newValue), done = 1;
            } else {
                fprintf(out, "%s\r\n", line);
            }
        }
        free(copy);
        line = next;
    }
    if (!done && newValue) {
        if (!inSection)
            fprintf(out, "[%s]\r\n", name);
        fprintf(out, "%s=%s\r\n", wanted, newValue);
    }
    for (; blanks > 0; blanks--)
        fputs("\r\n", out);
    fclose(out);
    FILE *file = path ? fopen(path, "wb") : NULL;
    int result = file != NULL && fwrite(output, 1, outputSize, file) == outputSize;
    if (file)
        result = fclose(file) == 0 && result;
    free(path), free(name), free(wanted), free(newValue), free(text), free(output);
    return result;
}

intptr_t CreateFileW(const WCHAR *fileName, uint32_t access, uint32_t share, void *security,
                     uint32_t creation, uint32_t flags, void *templateFile)
{
    static const int creationFlags[] = { 0, O_CREAT | O_EXCL, O_CREAT | O_TRUNC, 0, O_CREAT, O_TRUNC };
    int mode = (access & 0xC0000000u) == 0xC0000000u ? O_RDWR : (access & 0x40000000u) ? O_WRONLY : O_RDONLY;
    char *path = to_utf8(fileName);
    int handle = path && creation <= 5 ? open(path, mode | creationFlags[creation], 0666) : -1;
    free(path);
    return handle;
}

int WriteFile(intptr_t handle, const void *buffer, uint32_t count, uint32_t *written, void *overlapped)
{
    ssize_t result = write((int)handle, buffer, count);
    if (written)
        *written = result < 0 ? 0 : (uint32_t)result;
    return result == (ssize_t)count;
}

int CloseHandle(intptr_t handle)
{
    return close((int)handle) == 0;
}
