/*
 * The "MySQL ODBC 3.51 Driver" of this machine: MariaDB's ODBC driver (libmaodbc.so, linked in),
 * registered by scripts/setup.sh under the name the program asks for. Every ODBC call is the
 * driver's own but one. OdbcConnection.ChangeDatabase sets SQL_ATTR_CURRENT_CATALOG, and under
 * Mono that path of the driver (3.1.15) breaks the connection at random ("Server has gone away",
 * "Got packets out of order", HY001 or a hang), where a USE statement on the same connection
 * never does. So the catalog is set by running USE `name`; the driver then reads it back from
 * the server as before.
 */
#define _GNU_SOURCE
#include <dlfcn.h>

#define SQL_HANDLE_STMT 3
#define SQL_NTS (-3)
#define SQL_ATTR_CURRENT_CATALOG 109

typedef short (*SetConnectAttrW)(void *dbc, int attribute, void *value, int length);
typedef short (*AllocHandle)(short type, void *input, void **output);
typedef short (*ExecDirect)(void *stmt, char *sql, int length);
typedef short (*FreeHandle)(short type, void *handle);

short SQLSetConnectAttrW(void *dbc, int attribute, void *value, int length)
{
    unsigned short *name = value;   /* UTF-16, length in bytes or SQL_NTS */
    char sql[512] = "USE `";
    int n = 5, i;
    void *stmt;
    short rc;

    if (attribute != SQL_ATTR_CURRENT_CATALOG || value == 0)
        return ((SetConnectAttrW)dlsym(RTLD_NEXT, "SQLSetConnectAttrW"))(dbc, attribute, value, length);

    for (i = 0; (length == SQL_NTS ? name[i] != 0 : i < length / 2) && n < (int)sizeof sql - 8; i++) {
        if (name[i] == '`') sql[n++] = '`';
        if (name[i] < 0x80) {
            sql[n++] = (char)name[i];
        } else if (name[i] < 0x800) {
            sql[n++] = (char)(0xC0 | name[i] >> 6);
            sql[n++] = (char)(0x80 | (name[i] & 0x3F));
        } else {
            sql[n++] = (char)(0xE0 | name[i] >> 12);
            sql[n++] = (char)(0x80 | (name[i] >> 6 & 0x3F));
            sql[n++] = (char)(0x80 | (name[i] & 0x3F));
        }
    }
    sql[n++] = '`';
    sql[n] = '\0';

    rc = ((AllocHandle)dlsym(RTLD_NEXT, "SQLAllocHandle"))(SQL_HANDLE_STMT, dbc, &stmt);
    if (rc < 0) return rc;
    rc = ((ExecDirect)dlsym(RTLD_NEXT, "SQLExecDirect"))(stmt, sql, SQL_NTS);
    ((FreeHandle)dlsym(RTLD_NEXT, "SQLFreeHandle"))(SQL_HANDLE_STMT, stmt);
    return rc;
}
