/* Stand-in for Windows kernel32's GetPrivateProfileStringA (Weather.vb's Declare, ANSI strings and a
   StringBuilder buffer): reads KEY in [SECTION] of an INI file, names matched without regard to case.
   Copies the value, or the default when the file, section or key is missing, into the buffer (cut to
   size-1 characters) and returns the number of characters copied. A value in a pair of quotes is
   given without them. Backslashes in the file name are
   read as slashes. Built as libkernel32.so beside the .exe:
   gcc -shared -fPIC -O2 -o libkernel32.so kernel32.c */
#include <stdio.h>
#include <string.h>
#include <strings.h>
#include <ctype.h>

static char *trim(char *s)
{
    char *end;
    while (isspace((unsigned char)*s)) s++;
    end = s + strlen(s);
    while (end > s && isspace((unsigned char)end[-1])) *--end = '\0';
    return s;
}

static int copy_out(const char *value, char *buffer, int size)
{
    int n = (int)strlen(value);
    if (size <= 0) return 0;
    if (n > size - 1) n = size - 1;
    memcpy(buffer, value, n);
    buffer[n] = '\0';
    return n;
}

int GetPrivateProfileStringA(const char *section, const char *key, const char *def,
                             char *buffer, int size, const char *fileName)
{
    char path[4096], line[4096], *p, *eq;
    int inSection = 0;
    FILE *f;

    snprintf(path, sizeof path, "%s", fileName ? fileName : "");
    for (p = path; *p; p++) if (*p == '\\') *p = '/';
    f = fopen(path, "r");
    if (f) {
        while (fgets(line, sizeof line, f)) {
            p = trim(line);
            if (*p == '[') {
                eq = strchr(p, ']');
                if (eq) *eq = '\0';
                inSection = strcasecmp(trim(p + 1), section) == 0;
            } else if (inSection && (eq = strchr(p, '=')) != NULL) {
                *eq = '\0';
                if (strcasecmp(trim(p), key) == 0) {
                    char *v = trim(eq + 1);
                    size_t n = strlen(v);
                    if (n >= 2 && (v[0] == '"' || v[0] == '\'') && v[n - 1] == v[0]) { v[n - 1] = '\0'; v++; }
                    fclose(f);
                    return copy_out(v, buffer, size);
                }
            }
        }
        fclose(f);
    }
    return copy_out(def ? def : "", buffer, size);
}
