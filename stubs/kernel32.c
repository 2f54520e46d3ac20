/*
 * Stand-in for the Windows API call that modCommon declares from "kernel32":
 * GetPrivateProfileString, built as libkernel32.so so that Mono finds it on Linux.
 * It reads the ini file for real: the value of lpKeyName in section [lpAppName]
 * (both matched without regard to case, blanks around names and values dropped),
 * or lpDefault when the file, the section or the key is missing. The result is
 * cut to fit nSize (its NUL included) and its length is returned. A backslash in
 * lpFileName is read as a folder separator.
 */
#include <stdio.h>
#include <string.h>
#include <strings.h>
#include <ctype.h>

static char *trim(char *s)
{
    char *end;
    while (isspace((unsigned char)*s)) s++;
    end = s + strlen(s);
    while (end > s && isspace((unsigned char)end[-1])) end--;
    *end = '\0';
    return s;
}

static int copy_out(const char *value, char *out, int size)
{
    int len = (int)strlen(value);
    if (size <= 0) return 0;
    if (len > size - 1) len = size - 1;
    memcpy(out, value, len);
    out[len] = '\0';
    return len;
}

int GetPrivateProfileString(const char *lpAppName, const char *lpKeyName, const char *lpDefault,
                            char *lpReturnedString, int nSize, const char *lpFileName)
{
    char path[4096], line[4096];
    char *p, *name, *eq;
    int inSection = 0;
    FILE *f;

    snprintf(path, sizeof path, "%s", lpFileName ? lpFileName : "");
    for (p = path; *p; p++)
        if (*p == '\\') *p = '/';

    f = fopen(path, "r");
    if (f != NULL && lpAppName != NULL && lpKeyName != NULL) {
        while (fgets(line, sizeof line, f) != NULL) {
            name = trim(line);
            if (*name == '[') {
                p = strchr(name, ']');
                if (p != NULL) *p = '\0';
                inSection = strcasecmp(trim(name + 1), lpAppName) == 0;
            } else if (inSection && (eq = strchr(name, '=')) != NULL) {
                *eq = '\0';
                if (strcasecmp(trim(name), lpKeyName) == 0) {
                    fclose(f);
                    return copy_out(trim(eq + 1), lpReturnedString, nSize);
                }
            }
        }
    }
    if (f != NULL) fclose(f);
    return copy_out(lpDefault ? lpDefault : "", lpReturnedString, nSize);
}
