/* Stand-in for the proxy driver's setup library: ConfigDSN writes the data source through unixODBC's installer API. */
#include <string.h>
typedef int BOOL; typedef void *HWND; typedef unsigned short WORD; typedef const char *LPCSTR;
extern BOOL SQLWriteDSNToIni(LPCSTR dsn, LPCSTR driver);
extern BOOL SQLWritePrivateProfileString(LPCSTR section, LPCSTR entry, LPCSTR value, LPCSTR file);
extern BOOL SQLRemoveDSNFromIni(LPCSTR dsn);
BOOL ConfigDSN(HWND parent, WORD request, LPCSTR driver, LPCSTR attributes)
{
    char dsn[256] = "";
    LPCSTR p;
    for (p = attributes; *p; p += strlen(p) + 1)
        if (strncmp(p, "DSN=", 4) == 0) { strncpy(dsn, p + 4, sizeof dsn - 1); }
    if (!dsn[0]) return 0;
    if (request == 3) return SQLRemoveDSNFromIni(dsn);           /* ODBC_REMOVE_DSN */
    if (!SQLWriteDSNToIni(dsn, driver)) return 0;
    for (p = attributes; *p; p += strlen(p) + 1) {
        char key[256]; const char *eq = strchr(p, '='); size_t n;
        if (!eq || strncmp(p, "DSN=", 4) == 0) continue;
        n = eq - p; while (n && p[n - 1] == ' ') n--;
        if (n >= sizeof key) continue;
        memcpy(key, p, n); key[n] = 0;
        if (!SQLWritePrivateProfileString(dsn, key, eq + 1, "odbc.ini")) return 0;
    }
    return 1;
}
