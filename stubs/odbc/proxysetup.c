/* Stand-in for the setup routine of the client's database proxy driver ({B1CRHPROXY}): the
   ConfigDSN that unixODBC's installer library (libodbcinst) loads from the driver's "Setup" entry in
   odbcinst.ini and calls from SQLConfigDataSource. Debian's SQLite ODBC driver, which stands in for
   the proxy driver itself, has none. It adds the data source (the one request the add-on makes) to the ODBC data source
   file through the installer library, in the mode (system or user) the installer set:
   "DSN=<name>" names it, every other KEY=value of the attribute list becomes one of its entries.
   Built beside odbcinst.ini by stubs/SAPbobsCOM's build (libB1CRHPROXYsetup.so). */
#include <string.h>
#include <strings.h>

typedef int BOOL;
typedef unsigned short WORD;
typedef const char *LPCSTR;

#define ODBC_ADD_DSN 1
#define ODBC_ERROR_INVALID_REQUEST_TYPE 5
#define ODBC_ERROR_INVALID_KEYWORD_VALUE 8
#define ODBC_ERROR_REQUEST_FAILED 11

extern BOOL SQLWriteDSNToIni(LPCSTR dsn, LPCSTR driver);
extern BOOL SQLWritePrivateProfileString(LPCSTR section, LPCSTR entry, LPCSTR value, LPCSTR file);
extern int SQLPostInstallerError(unsigned int code, LPCSTR msg);

/* Copies one KEY=value entry into key and value, without surrounding blanks; 0 when it has no "=". */
static int split(LPCSTR entry, char *key, size_t ksize, char *value, size_t vsize)
{
    const char *eq = strchr(entry, '=');
    if (!eq) return 0;
    size_t n = (size_t)(eq - entry);
    if (n >= ksize) n = ksize - 1;
    memcpy(key, entry, n);
    key[n] = '\0';
    strncpy(value, eq + 1, vsize - 1);
    value[vsize - 1] = '\0';
    for (char *s = key; s; s = (s == key ? value : NULL)) {
        size_t len = strlen(s), i = 0;
        while (len > 0 && (s[len - 1] == ' ' || s[len - 1] == '\t')) s[--len] = '\0';
        while (s[i] == ' ' || s[i] == '\t') i++;
        memmove(s, s + i, len - i + 1);
    }
    return 1;
}

BOOL ConfigDSN(void *parent, WORD request, LPCSTR driver, LPCSTR attributes)
{
    char key[256], value[1024], dsn[256] = "";
    LPCSTR p;
    (void)parent;
    for (p = attributes; p && *p; p += strlen(p) + 1)
        if (split(p, key, sizeof key, value, sizeof value) && strcasecmp(key, "DSN") == 0) {
            strncpy(dsn, value, sizeof dsn - 1);
            dsn[sizeof dsn - 1] = '\0';
        }
    if (dsn[0] == '\0') {
        SQLPostInstallerError(ODBC_ERROR_INVALID_KEYWORD_VALUE, "The attributes name no DSN");
        return 0;
    }
    if (request != ODBC_ADD_DSN) {
        SQLPostInstallerError(ODBC_ERROR_INVALID_REQUEST_TYPE, "Request not supported");
        return 0;
    }
    /* As the ODBC installer does, the new data source is also listed under [ODBC Data Sources]:
       unixODBC's SQLWriteDSNToIni writes only its own section. */
    if (!(SQLWriteDSNToIni(dsn, driver) && SQLWritePrivateProfileString("ODBC Data Sources", dsn, driver, "odbc.ini"))) {
        SQLPostInstallerError(ODBC_ERROR_REQUEST_FAILED, "The data source could not be written");
        return 0;
    }
    for (p = attributes; p && *p; p += strlen(p) + 1) {
        if (!split(p, key, sizeof key, value, sizeof value) || strcasecmp(key, "DSN") == 0 || strcasecmp(key, "DRIVER") == 0)
            continue;
        if (!SQLWritePrivateProfileString(dsn, key, value, "odbc.ini")) {
            SQLPostInstallerError(ODBC_ERROR_REQUEST_FAILED, "An entry of the data source could not be written");
            return 0;
        }
    }
    return 1;
}
