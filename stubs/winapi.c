/* Stand-in for the Windows DLL functions that Sir AdGuard calls (hipcor.dll's getHCODE, user32's
 * SetWindowText, RegisterWindowMessage and BroadcastSystemMessage, kernel32's GetWindowsDirectory).
 * Built by src/SirAdGuard.vbproj into libwinapi.so and mapped by src/App.config under Mono. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

/* Hardware code of this machine: a hash of /etc/machine-id, as a fresh malloc'd string
 * (the marshaller frees it). */
char *getHCODE(void)
{
    unsigned long long h = 1469598103934665603ULL;
    char id[128] = "";
    FILE *f = fopen("/etc/machine-id", "r");
    if (f) {
        if (!fgets(id, sizeof id, f))
            id[0] = 0;
        fclose(f);
    }
    for (const char *p = id; *p && *p != '\n'; p++)
        h = (h ^ (unsigned char)*p) * 1099511628211ULL;
    char *code = malloc(17);
    snprintf(code, 17, "%016llX", h);
    return code;
}

/* The WINDIR environment variable, as Windows keeps its folder there too. */
int GetWindowsDirectoryA(char *buffer, int size)
{
    const char *dir = getenv("WINDIR");
    int len = dir ? (int)strlen(dir) : 0;
    if (len >= size)
        return len + 1;
    memcpy(buffer, dir ? dir : "", len + 1);
    return len;
}

/* The same id in 0xC000-0xFFFF for the same string. */
int RegisterWindowMessage(const char *name)
{
    unsigned int h = 2166136261u;
    for (const char *p = name; p && *p; p++)
        h = (h ^ (unsigned char)*p) * 16777619u;
    return 0xC000 + (int)(h % 0x4000);
}

/* Plain stand-ins that report success. */
long long SetWindowTextA(void *hwnd, const char *text)
{
    return 1;
}

int BroadcastSystemMessage(int flags, int *recipients, int message, int wParam, int lParam)
{
    return 1;
}
