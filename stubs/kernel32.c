/* Stand-in for GetPrivateProfileStringA of Windows' Kernel32.dll, which ModIni.GetINIString calls
   and which does not exist under Mono. Built as libKernel32.so beside MajVersionV2.Exe, where Mono
   looks for Lib "Kernel32". It reads the value of lpKeyName in the section lpAppName of the INI
   file lpFileName, names compared without regard to case, as Windows does. */
#include <stdio.h>
#include <string.h>
#include <strings.h>
#include <ctype.h>

static char *trim(char *s)
{
    char *e;
    while (isspace((unsigned char)*s)) s++;
    e = s + strlen(s);
    while (e > s && isspace((unsigned char)e[-1])) *--e = '\0';
    return s;
}

int GetPrivateProfileStringA(const char *lpAppName, const char *lpKeyName, const char *lpDefault,
                             char *lpReturnedString, int nSize, const char *lpFileName)
{
    char line[4096], path[4096], *p, *eq;
    const char *value = lpDefault ? lpDefault : "";
    int inSection = 0, n;
    FILE *f;

    /* Windows paths: backslashes become "/" */
    snprintf(path, sizeof path, "%s", lpFileName);
    for (p = path; *p; p++) if (*p == '\\') *p = '/';

    f = fopen(path, "r");
    while (f && fgets(line, sizeof line, f)) {
        p = trim(line);
        if (*p == '[') {
            if ((eq = strchr(p, ']')) != NULL) *eq = '\0';
            inSection = strcasecmp(trim(p + 1), lpAppName) == 0;
        } else if (inSection && (eq = strchr(p, '=')) != NULL) {
            *eq = '\0';
            if (strcasecmp(trim(p), lpKeyName) == 0) { value = trim(eq + 1); break; }
        }
    }

    if (nSize <= 0) { if (f) fclose(f); return 0; }
    n = (int)strlen(value);
    if (n > nSize - 1) n = nSize - 1;
    memcpy(lpReturnedString, value, n);
    lpReturnedString[n] = '\0';
    if (f) fclose(f);
    return n;
}
