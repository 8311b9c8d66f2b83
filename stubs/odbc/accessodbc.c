/*
 * Stand-in for the "Microsoft Access Driver (*.mdb)" ODBC driver.
 *
 * A thin shim in front of Debian's SQLite ODBC driver (libsqlite3odbc.so): every .mdb file is
 * a real SQLite database file under its .mdb name. The shim dlopens the real driver and forwards
 * the ODBC entry points; on the way it
 *  - maps DBQ=<path> to Database=<path> (the path as given, else with '\' turned into '/'; a
 *    missing file is created empty, as the SQLite driver does) and answers
 *    SQL_ATTR_CURRENT_CATALOG with that path minus ".mdb", as Access does;
 *  - rewrites the Access forms of the given SQL outside string literals: isnull( (true is -1),
 *    @@IDENTITY, date literals 'yyyy/MM/dd[ HH:mm:ss]' (stored as 'yyyy-MM-dd HH:mm:ss.000',
 *    the form OdbcParameter dates get), the column name Default, and + between two columns or
 *    text literals (string concatenation);
 *  - adds Access's Format(date, 'yyyyMMdd'...) and case-insensitive InStr to SQLite;
 *  - offers the Unicode (W) entry points itself, converting UTF-16 <-> UTF-8, so Czech text
 *    does not depend on the process locale.
 */
#include <ctype.h>
#include <dlfcn.h>
#include <pthread.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <unistd.h>
#include <sql.h>
#include <sqlext.h>
#include <sqlucode.h>
#include <sqlite3.h>

#ifndef REAL_DRIVER
#define REAL_DRIVER "/usr/lib/x86_64-linux-gnu/odbc/libsqlite3odbc.so"
#endif

static void *real_sym(const char *name)
{
    static void *lib;
    if (!lib && !(lib = dlopen(REAL_DRIVER, RTLD_NOW | RTLD_LOCAL))) {
        fprintf(stderr, "accessodbc: %s\n", dlerror());
        abort();
    }
    return dlsym(lib, name);
}

/* R(f) is the real driver's f with f's own prototype. */
#define R(f) ((__typeof__(&f))real_sym(#f))

/* ---------- plain forwarders ---------- */
#define F(f, params, args) SQLRETURN SQL_API f params { static __typeof__(&f) p; if (!p) p = R(f); return p args; }
F(SQLAllocHandle, (SQLSMALLINT t, SQLHANDLE i, SQLHANDLE *o), (t, i, o))
F(SQLBindCol, (SQLHSTMT s, SQLUSMALLINT c, SQLSMALLINT t, SQLPOINTER v, SQLLEN l, SQLLEN *i), (s, c, t, v, l, i))
F(SQLBindParameter, (SQLHSTMT s, SQLUSMALLINT n, SQLSMALLINT io, SQLSMALLINT ct, SQLSMALLINT st, SQLULEN d, SQLSMALLINT sc, SQLPOINTER v, SQLLEN l, SQLLEN *i), (s, n, io, ct, st, d, sc, v, l, i))
F(SQLBulkOperations, (SQLHSTMT s, SQLSMALLINT o), (s, o))
F(SQLCancel, (SQLHSTMT s), (s))
F(SQLCloseCursor, (SQLHSTMT s), (s))
F(SQLColAttribute, (SQLHSTMT s, SQLUSMALLINT c, SQLUSMALLINT f, SQLPOINTER a, SQLSMALLINT l, SQLSMALLINT *o, SQLLEN *n), (s, c, f, a, l, o, n))
F(SQLColumns, (SQLHSTMT s, SQLCHAR *a, SQLSMALLINT b, SQLCHAR *c, SQLSMALLINT d, SQLCHAR *e, SQLSMALLINT f, SQLCHAR *g, SQLSMALLINT h), (s, a, b, c, d, e, f, g, h))
F(SQLCopyDesc, (SQLHDESC a, SQLHDESC b), (a, b))
F(SQLDescribeCol, (SQLHSTMT s, SQLUSMALLINT c, SQLCHAR *n, SQLSMALLINT l, SQLSMALLINT *o, SQLSMALLINT *t, SQLULEN *z, SQLSMALLINT *d, SQLSMALLINT *u), (s, c, n, l, o, t, z, d, u))
F(SQLDescribeParam, (SQLHSTMT s, SQLUSMALLINT n, SQLSMALLINT *t, SQLULEN *z, SQLSMALLINT *d, SQLSMALLINT *u), (s, n, t, z, d, u))
F(SQLEndTran, (SQLSMALLINT t, SQLHANDLE h, SQLSMALLINT c), (t, h, c))
F(SQLExecute, (SQLHSTMT s), (s))
F(SQLFetch, (SQLHSTMT s), (s))
F(SQLFetchScroll, (SQLHSTMT s, SQLSMALLINT o, SQLLEN f), (s, o, f))
F(SQLFreeHandle, (SQLSMALLINT t, SQLHANDLE h), (t, h))
F(SQLFreeStmt, (SQLHSTMT s, SQLUSMALLINT o), (s, o))
F(SQLGetDescField, (SQLHDESC h, SQLSMALLINT r, SQLSMALLINT f, SQLPOINTER v, SQLINTEGER l, SQLINTEGER *o), (h, r, f, v, l, o))
F(SQLGetDiagField, (SQLSMALLINT t, SQLHANDLE h, SQLSMALLINT r, SQLSMALLINT i, SQLPOINTER v, SQLSMALLINT l, SQLSMALLINT *o), (t, h, r, i, v, l, o))
F(SQLGetDiagRec, (SQLSMALLINT t, SQLHANDLE h, SQLSMALLINT r, SQLCHAR *st, SQLINTEGER *n, SQLCHAR *m, SQLSMALLINT l, SQLSMALLINT *o), (t, h, r, st, n, m, l, o))
F(SQLGetEnvAttr, (SQLHENV e, SQLINTEGER a, SQLPOINTER v, SQLINTEGER l, SQLINTEGER *o), (e, a, v, l, o))
F(SQLGetFunctions, (SQLHDBC d, SQLUSMALLINT f, SQLUSMALLINT *s), (d, f, s))
F(SQLGetInfo, (SQLHDBC d, SQLUSMALLINT t, SQLPOINTER v, SQLSMALLINT l, SQLSMALLINT *o), (d, t, v, l, o))
F(SQLGetStmtAttr, (SQLHSTMT s, SQLINTEGER a, SQLPOINTER v, SQLINTEGER l, SQLINTEGER *o), (s, a, v, l, o))
F(SQLGetTypeInfo, (SQLHSTMT s, SQLSMALLINT t), (s, t))
F(SQLMoreResults, (SQLHSTMT s), (s))
F(SQLNumParams, (SQLHSTMT s, SQLSMALLINT *n), (s, n))
F(SQLNumResultCols, (SQLHSTMT s, SQLSMALLINT *n), (s, n))
F(SQLParamData, (SQLHSTMT s, SQLPOINTER *v), (s, v))
F(SQLPrimaryKeys, (SQLHSTMT s, SQLCHAR *a, SQLSMALLINT b, SQLCHAR *c, SQLSMALLINT d, SQLCHAR *e, SQLSMALLINT f), (s, a, b, c, d, e, f))
F(SQLPutData, (SQLHSTMT s, SQLPOINTER v, SQLLEN l), (s, v, l))
F(SQLRowCount, (SQLHSTMT s, SQLLEN *n), (s, n))
F(SQLSetConnectAttr, (SQLHDBC d, SQLINTEGER a, SQLPOINTER v, SQLINTEGER l), (d, a, v, l))
F(SQLSetDescField, (SQLHDESC h, SQLSMALLINT r, SQLSMALLINT f, SQLPOINTER v, SQLINTEGER l), (h, r, f, v, l))
F(SQLSetEnvAttr, (SQLHENV e, SQLINTEGER a, SQLPOINTER v, SQLINTEGER l), (e, a, v, l))
F(SQLSetPos, (SQLHSTMT s, SQLSETPOSIROW r, SQLUSMALLINT o, SQLUSMALLINT l), (s, r, o, l))
F(SQLSetStmtAttr, (SQLHSTMT s, SQLINTEGER a, SQLPOINTER v, SQLINTEGER l), (s, a, v, l))
F(SQLSpecialColumns, (SQLHSTMT s, SQLUSMALLINT t, SQLCHAR *a, SQLSMALLINT b, SQLCHAR *c, SQLSMALLINT d, SQLCHAR *e, SQLSMALLINT f, SQLUSMALLINT g, SQLUSMALLINT h), (s, t, a, b, c, d, e, f, g, h))
F(SQLStatistics, (SQLHSTMT s, SQLCHAR *a, SQLSMALLINT b, SQLCHAR *c, SQLSMALLINT d, SQLCHAR *e, SQLSMALLINT f, SQLUSMALLINT g, SQLUSMALLINT h), (s, a, b, c, d, e, f, g, h))
F(SQLTables, (SQLHSTMT s, SQLCHAR *a, SQLSMALLINT b, SQLCHAR *c, SQLSMALLINT d, SQLCHAR *e, SQLSMALLINT f, SQLCHAR *g, SQLSMALLINT h), (s, a, b, c, d, e, f, g, h))

/* A Yes/No value is True when not 0 (Access stores True as -1). */
SQLRETURN SQL_API SQLGetData(SQLHSTMT s, SQLUSMALLINT c, SQLSMALLINT t, SQLPOINTER v, SQLLEN l, SQLLEN *i)
{
    SQLINTEGER n = 0;
    SQLLEN ind = 0;
    if (t != SQL_C_BIT || !v) return R(SQLGetData)(s, c, t, v, l, i);
    SQLRETURN r = R(SQLGetData)(s, c, SQL_C_LONG, &n, sizeof n, &ind);
    if (SQL_SUCCEEDED(r) && ind != SQL_NULL_DATA) *(SQLCHAR *)v = n != 0, ind = 1;
    if (i) *i = ind;
    return r;
}

/* ---------- UTF-16 <-> UTF-8 ---------- */
static char *u8(const SQLWCHAR *w, SQLLEN n) /* n in characters or SQL_NTS; result is malloc'd */
{
    if (!w) return NULL;
    if (n < 0) for (n = 0; w[n]; n++);
    char *s = malloc(n * 3 + 1), *p = s;
    for (SQLLEN i = 0; i < n; i++) {
        unsigned c = w[i];
        if (c >= 0xD800 && c < 0xDC00 && i + 1 < n && w[i + 1] >= 0xDC00 && w[i + 1] < 0xE000)
            c = 0x10000 + ((c - 0xD800) << 10) + (w[++i] - 0xDC00);
        if (c < 0x80) *p++ = c;
        else if (c < 0x800) *p++ = 0xC0 | c >> 6;
        else if (c < 0x10000) *p++ = 0xE0 | c >> 12;
        else *p++ = 0xF0 | c >> 18, *p++ = 0x80 | (c >> 12 & 63);
        if (c >= 0x800) *p++ = 0x80 | (c >> 6 & 63);
        if (c >= 0x80) *p++ = 0x80 | (c & 63);
    }
    *p = 0;
    return s;
}

static unsigned next_cp(const unsigned char **s) /* decodes one UTF-8 character */
{
    const unsigned char *p = *s;
    unsigned c = *p++;
    int k = c >= 0xF0 ? 3 : c >= 0xE0 ? 2 : c >= 0xC0 ? 1 : 0;
    if (k) c &= 0x3F >> k;
    while (k-- && (*p & 0xC0) == 0x80) c = c << 6 | (*p++ & 63);
    *s = p;
    return c;
}

/* Writes UTF-8 s as UTF-16 into out (cap characters, terminated) and returns the full length. */
static SQLLEN w16(const char *s, SQLWCHAR *out, SQLLEN cap)
{
    const unsigned char *p = (const unsigned char *)s;
    SQLLEN n = 0;
    while (*p) {
        unsigned c = next_cp(&p);
        if (c >= 0x10000) {
            if (out && n + 1 < cap - 1) out[n] = 0xD800 + ((c - 0x10000) >> 10), out[n + 1] = 0xDC00 + (c & 0x3FF);
            n += 2;
        } else {
            if (out && n < cap - 1) out[n] = c;
            n++;
        }
    }
    if (out && cap > 0) out[n < cap ? n : cap - 1] = 0;
    return n;
}

/* Hands a UTF-8 answer back as UTF-16; *len gets characters, or bytes with bytes set. */
static SQLRETURN wout(SQLRETURN r, const char *s, SQLPOINTER out, SQLLEN cap, void *len, int lensize, int bytes)
{
    if (!SQL_SUCCEEDED(r)) return r;
    SQLLEN n = w16(s, out, bytes ? cap / 2 : cap);
    if (out && n >= (bytes ? cap / 2 : cap)) r = SQL_SUCCESS_WITH_INFO;
    if (bytes) n *= 2;
    if (len && lensize == 2) *(SQLSMALLINT *)len = n;
    else if (len) *(SQLINTEGER *)len = n;
    return r;
}

/* ---------- connections: DBQ -> Database ---------- */
static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static struct { SQLHDBC dbc; char *path; } conns[256];

static void remember(SQLHDBC dbc, char *path)
{
    pthread_mutex_lock(&lock);
    int i = 0, free_slot = -1;
    for (; i < 256 && conns[i].dbc != dbc; i++)
        if (free_slot < 0 && !conns[i].dbc) free_slot = i;
    if (i == 256) i = free_slot;
    if (i >= 0) {
        free(conns[i].path);
        conns[i].dbc = path ? dbc : NULL;
        conns[i].path = path;
        path = NULL;
    }
    pthread_mutex_unlock(&lock);
    free(path);
}

static char *catalog(SQLHDBC dbc) /* the DBQ path minus ".mdb", malloc'd, or NULL */
{
    char *s = NULL;
    pthread_mutex_lock(&lock);
    for (int i = 0; i < 256 && !s; i++)
        if (conns[i].dbc == dbc && conns[i].path) s = strdup(conns[i].path);
    pthread_mutex_unlock(&lock);
    size_t n = s ? strlen(s) : 0;
    if (n > 4 && !strcasecmp(s + n - 4, ".mdb")) s[n - 4] = 0;
    return s;
}

/* Builds the SQLite driver's connection string; *dbq gets the DBQ path as the caller gave it. */
static char *map_conn(const char *in, char **dbq)
{
    char *out = malloc(strlen(in) * 2 + 64), *o = out;
    *dbq = NULL;
    while (*in) {
        const char *key = in, *eq = strchr(in, '='), *end;
        if (!eq) break;
        const char *v = eq + 1;
        end = *v == '{' ? strchr(v, '}') : NULL;
        end = strchr(end ? end : v, ';');
        if (!end) end = v + strlen(v);
        while (*key == ' ') key++;
        if (eq - key == 3 && !strncasecmp(key, "DBQ", 3)) {
            size_t n = end - v;
            if (*v == '{' && n > 1) v++, n -= (v[n - 2] == '}') ? 2 : 1;
            *dbq = strndup(v, n);
            char *path = strdup(*dbq);
            if (access(path, F_OK) != 0)
                for (char *c = path; *c; c++) if (*c == '\\') *c = '/';
            o += sprintf(o, "Database=%s;", path);
            free(path);
        } else {
            memcpy(o, key, end - key);
            o += end - key;
            *o++ = ';';
        }
        in = *end ? end + 1 : end;
    }
    *o = 0;
    return out;
}

static SQLRETURN connect_u8(SQLHDBC dbc, SQLHWND w, const char *in, char *out, SQLSMALLINT cap, SQLSMALLINT *len, SQLUSMALLINT c)
{
    char *dbq, *cs = map_conn(in, &dbq);
    SQLRETURN r = R(SQLDriverConnect)(dbc, w, (SQLCHAR *)cs, SQL_NTS, (SQLCHAR *)out, cap, len, c);
    free(cs);
    if (SQL_SUCCEEDED(r) && dbq) remember(dbc, dbq);
    else free(dbq);
    return r;
}

SQLRETURN SQL_API SQLDriverConnect(SQLHDBC dbc, SQLHWND w, SQLCHAR *in, SQLSMALLINT inlen, SQLCHAR *out, SQLSMALLINT cap, SQLSMALLINT *len, SQLUSMALLINT c)
{
    char *s = inlen < 0 ? strdup((char *)in) : strndup((char *)in, inlen);
    SQLRETURN r = connect_u8(dbc, w, s, (char *)out, cap, len, c);
    free(s);
    return r;
}

SQLRETURN SQL_API SQLDriverConnectW(SQLHDBC dbc, SQLHWND w, SQLWCHAR *in, SQLSMALLINT inlen, SQLWCHAR *out, SQLSMALLINT cap, SQLSMALLINT *len, SQLUSMALLINT c)
{
    char *s = u8(in, inlen), tmp[2048] = "";
    SQLRETURN r = connect_u8(dbc, w, s, tmp, sizeof tmp, NULL, c);
    free(s);
    return wout(r, tmp, out, cap, len, 2, 0);
}

SQLRETURN SQL_API SQLDisconnect(SQLHDBC dbc)
{
    remember(dbc, NULL);
    return R(SQLDisconnect)(dbc);
}

static SQLRETURN get_catalog(char *s, SQLPOINTER v, SQLINTEGER cap, SQLINTEGER *len, int wide)
{
    SQLRETURN r = SQL_SUCCESS;
    if (wide) r = wout(r, s, v, cap, len, 4, 1);
    else {
        if (v && cap > 0) snprintf(v, cap, "%s", s);
        if (len) *len = strlen(s);
    }
    free(s);
    return r;
}

SQLRETURN SQL_API SQLGetConnectAttr(SQLHDBC dbc, SQLINTEGER a, SQLPOINTER v, SQLINTEGER cap, SQLINTEGER *len)
{
    char *s = a == SQL_ATTR_CURRENT_CATALOG ? catalog(dbc) : NULL;
    if (s) return get_catalog(s, v, cap, len, 0);
    return R(SQLGetConnectAttr)(dbc, a, v, cap, len);
}

/* ---------- SQL rewriting ---------- */
/* 'yyyy/MM/dd' or 'yyyy/MM/dd HH:mm:ss' with any of the culture separators / . - (and ". ")
   becomes 'yyyy-MM-dd HH:mm:ss.000'; returns 0 when the literal body is no such date. */
static int date_literal(const char *body, int n, char *o)
{
    char b[64], s1, s2, t1 = ':', t2 = ':';
    int y, m, d, h = 0, mi = 0, se = 0, k = 0, k2 = 0;
    if (n < 8 || n > 40 || !isdigit((unsigned char)body[0])) return 0;
    memcpy(b, body, n);
    b[n] = 0;
    if (sscanf(b, "%4d%c%2d%c%2d%n", &y, &s1, &m, &s2, &d, &k) != 5 || k < 8 || s1 != s2 || !strchr("/.-", s1)) return 0;
    if (b[k] == '.') k++;
    if (b[k] && (sscanf(b + k, " %2d%c%2d%n%c%2d%n", &h, &t1, &mi, &k2, &t2, &se, &k2) < 3 || !strchr(":.", t1) || !strchr(":.", t2))) return 0;
    if (b[k] && !b[k + k2]) k += k2;
    if (b[k] || m < 1 || m > 12 || d < 1 || d > 31 || h > 23 || mi > 59 || se > 59) return 0;
    return sprintf(o, "'%04d-%02d-%02d %02d:%02d:%02d.000'", y, m, d, h, mi, se);
}

static int is_word(int c) { return isalnum(c) || c == '_' || c >= 0x80; }

/* Returns the SQLite form of Access SQL (malloc'd). */
static char *rewrite(const char *s)
{
    size_t n = strlen(s);
    char *out = malloc(n * 3 + 64), *o = out, prev = ' ', word[16] = "";
    while (*s) {
        const char *st = s;
        char kind = 0;
        if (*s == '\'') {                                   /* string literal, '' escapes */
            for (s++; *s && !(*s == '\'' && s[1] != '\''); s += *s == '\'' ? 2 : 1);
            if (*s) s++;
            int k = date_literal(st + 1, (int)(s - st) - 2, o);
            if (k) { o += k; prev = 'L'; continue; }
            kind = 'L';
        } else if (*s == '"' || *s == '[' || *s == '`') {  /* quoted identifier */
            char close = *s == '[' ? ']' : *s;
            for (s++; *s && *s != close; s++);
            if (*s) s++;
            kind = 'I';
        } else if (*s == '-' && s[1] == '-') {
            while (*s && *s != '\n') s++;
        } else if (isdigit((unsigned char)*s)) {
            while (is_word((unsigned char)*s) || *s == '.' || ((*s == '+' || *s == '-') && (s[-1] == 'e' || s[-1] == 'E'))) s++;
            kind = 'N';
        } else if (is_word((unsigned char)*s)) {
            while (is_word((unsigned char)*s)) s++;
            size_t k = s - st;
            const char *after = s;
            while (*after == ' ') after++;
            if (k == 6 && !strncasecmp(st, "isnull", 6) && *after == '(') {
                o += sprintf(o, "acc_isnull");
                prev = 'I';
                continue;
            }
            /* Default as a column name: after , ( . or SET WHERE AND OR SELECT BY ON */
            if (k == 7 && !strncasecmp(st, "default", 7) &&
                (strchr(",(.", prev) || (prev == 'I' && strstr(" set where and or select by on ", word)))) {
                o += sprintf(o, "[%.7s]", st);
                prev = 'I';
                continue;
            }
            snprintf(word, sizeof word, " %.*s ", (int)(k < 12 ? k : 12), st);
            for (char *c = word; *c; c++) *c = tolower((unsigned char)*c);
            kind = 'I';
        } else if (!strncasecmp(s, "@@IDENTITY", 10) && !is_word((unsigned char)s[10])) {
            s += 10;
            o += sprintf(o, "last_insert_rowid()");
            prev = 'N';
            continue;
        } else if (*s == '+' && (prev == 'I' || prev == 'L')) { /* text + text: concatenation */
            const char *after = s + 1;
            while (*after == ' ') after++;
            s++;
            if (*after == '[' || *after == '\'' || (is_word((unsigned char)*after) && !isdigit((unsigned char)*after))) {
                o += sprintf(o, "||");
                prev = '+';
                continue;
            }
        } else {
            s++;
        }
        memcpy(o, st, s - st);
        o += s - st;
        if (kind) prev = kind;
        else if (!isspace((unsigned char)*st)) prev = *st, word[0] = 0;
    }
    *o = 0;
    return out;
}

SQLRETURN SQL_API SQLExecDirect(SQLHSTMT st, SQLCHAR *sql, SQLINTEGER len)
{
    char *s = len < 0 ? strdup((char *)sql) : strndup((char *)sql, len), *q = rewrite(s);
    SQLRETURN r = R(SQLExecDirect)(st, (SQLCHAR *)q, SQL_NTS);
    free(s), free(q);
    return r;
}

SQLRETURN SQL_API SQLPrepare(SQLHSTMT st, SQLCHAR *sql, SQLINTEGER len)
{
    char *s = len < 0 ? strdup((char *)sql) : strndup((char *)sql, len), *q = rewrite(s);
    SQLRETURN r = R(SQLPrepare)(st, (SQLCHAR *)q, SQL_NTS);
    free(s), free(q);
    return r;
}

/* ---------- Unicode entry points ---------- */
SQLRETURN SQL_API SQLExecDirectW(SQLHSTMT st, SQLWCHAR *sql, SQLINTEGER len)
{
    char *s = u8(sql, len);
    SQLRETURN r = SQLExecDirect(st, (SQLCHAR *)s, SQL_NTS);
    free(s);
    return r;
}

SQLRETURN SQL_API SQLPrepareW(SQLHSTMT st, SQLWCHAR *sql, SQLINTEGER len)
{
    char *s = u8(sql, len);
    SQLRETURN r = SQLPrepare(st, (SQLCHAR *)s, SQL_NTS);
    free(s);
    return r;
}

static int in_list(int v, const int *list) { for (; *list; list++) if (*list == v) return 1; return 0; }

static const int str_info[] = { 2, 6, 7, 10, 11, 13, 14, 16, 17, 18, 19, 20, 21, 25, 27, 29, 36, 37, 38, 39,
    40, 41, 42, 45, 47, 73, 77, 87, 89, 90, 94, 103, 111, 113, 171, 10000, 10002, 10003, 10004, 0 };
static const int str_col[] = { SQL_COLUMN_NAME, SQL_DESC_TYPE_NAME, SQL_DESC_TABLE_NAME, SQL_DESC_SCHEMA_NAME,
    SQL_DESC_CATALOG_NAME, SQL_DESC_LABEL, SQL_DESC_BASE_COLUMN_NAME, SQL_DESC_BASE_TABLE_NAME,
    SQL_DESC_LITERAL_PREFIX, SQL_DESC_LITERAL_SUFFIX, SQL_DESC_LOCAL_TYPE_NAME, SQL_DESC_NAME, 0 };
static const int str_attr[] = { SQL_ATTR_CURRENT_CATALOG, SQL_ATTR_TRACEFILE, SQL_ATTR_TRANSLATE_LIB, 0 };

SQLRETURN SQL_API SQLGetInfoW(SQLHDBC d, SQLUSMALLINT t, SQLPOINTER v, SQLSMALLINT cap, SQLSMALLINT *len)
{
    if (!in_list(t, str_info)) return SQLGetInfo(d, t, v, cap, len);
    char tmp[4096] = "";
    return wout(SQLGetInfo(d, t, tmp, sizeof tmp, NULL), tmp, v, cap, len, 2, 1);
}

SQLRETURN SQL_API SQLColAttributeW(SQLHSTMT s, SQLUSMALLINT c, SQLUSMALLINT f, SQLPOINTER a, SQLSMALLINT cap, SQLSMALLINT *len, SQLLEN *n)
{
    if (!in_list(f, str_col)) return SQLColAttribute(s, c, f, a, cap, len, n);
    char tmp[1024] = "";
    return wout(SQLColAttribute(s, c, f, tmp, sizeof tmp, NULL, n), tmp, a, cap, len, 2, 1);
}

/* Errors reach the driver manager through SQLErrorW: it keeps its own copy, and the SQLite
   driver hands each message out only once. */
SQLRETURN SQL_API SQLErrorW(SQLHENV e, SQLHDBC d, SQLHSTMT st, SQLWCHAR *state, SQLINTEGER *native, SQLWCHAR *msg, SQLSMALLINT cap, SQLSMALLINT *len)
{
    char s5[6] = "", tmp[4096] = "";
    SQLRETURN r = R(SQLError)(e, d, st, (SQLCHAR *)s5, native, (SQLCHAR *)tmp, sizeof tmp, NULL);
    if (SQL_SUCCEEDED(r) && state) w16(s5, state, 6);
    return wout(r, tmp, msg, cap, len, 2, 0);
}

SQLRETURN SQL_API SQLGetConnectAttrW(SQLHDBC d, SQLINTEGER a, SQLPOINTER v, SQLINTEGER cap, SQLINTEGER *len)
{
    char *s = a == SQL_ATTR_CURRENT_CATALOG ? catalog(d) : NULL, tmp[4096] = "";
    if (s) return get_catalog(s, v, cap, len, 1);
    if (!in_list(a, str_attr)) return R(SQLGetConnectAttr)(d, a, v, cap, len);
    return wout(R(SQLGetConnectAttr)(d, a, tmp, sizeof tmp, NULL), tmp, v, cap, len, 4, 1);
}

SQLRETURN SQL_API SQLSetConnectAttrW(SQLHDBC d, SQLINTEGER a, SQLPOINTER v, SQLINTEGER len)
{
    if (!in_list(a, str_attr)) return SQLSetConnectAttr(d, a, v, len);
    char *s = u8(v, len < 0 ? len : len / 2);
    SQLRETURN r = SQLSetConnectAttr(d, a, s, SQL_NTS);
    free(s);
    return r;
}

SQLRETURN SQL_API SQLGetStmtAttrW(SQLHSTMT s, SQLINTEGER a, SQLPOINTER v, SQLINTEGER l, SQLINTEGER *o) { return SQLGetStmtAttr(s, a, v, l, o); }
SQLRETURN SQL_API SQLSetStmtAttrW(SQLHSTMT s, SQLINTEGER a, SQLPOINTER v, SQLINTEGER l) { return SQLSetStmtAttr(s, a, v, l); }
SQLRETURN SQL_API SQLGetDescFieldW(SQLHDESC h, SQLSMALLINT r, SQLSMALLINT f, SQLPOINTER v, SQLINTEGER l, SQLINTEGER *o) { return SQLGetDescField(h, r, f, v, l, o); }
SQLRETURN SQL_API SQLSetDescFieldW(SQLHDESC h, SQLSMALLINT r, SQLSMALLINT f, SQLPOINTER v, SQLINTEGER l) { return SQLSetDescField(h, r, f, v, l); }

/* Catalog functions: the names are converted, then the ANSI function runs. */
SQLRETURN SQL_API SQLTablesW(SQLHSTMT s, SQLWCHAR *a, SQLSMALLINT al, SQLWCHAR *b, SQLSMALLINT bl, SQLWCHAR *c, SQLSMALLINT cl, SQLWCHAR *d, SQLSMALLINT dl)
{
    char *a8 = u8(a, al), *b8 = u8(b, bl), *c8 = u8(c, cl), *d8 = u8(d, dl);
    SQLRETURN r = SQLTables(s, (SQLCHAR *)a8, SQL_NTS, (SQLCHAR *)b8, SQL_NTS, (SQLCHAR *)c8, SQL_NTS, (SQLCHAR *)d8, SQL_NTS);
    free(a8), free(b8), free(c8), free(d8);
    return r;
}

SQLRETURN SQL_API SQLColumnsW(SQLHSTMT s, SQLWCHAR *a, SQLSMALLINT al, SQLWCHAR *b, SQLSMALLINT bl, SQLWCHAR *c, SQLSMALLINT cl, SQLWCHAR *d, SQLSMALLINT dl)
{
    char *a8 = u8(a, al), *b8 = u8(b, bl), *c8 = u8(c, cl), *d8 = u8(d, dl);
    SQLRETURN r = SQLColumns(s, (SQLCHAR *)a8, SQL_NTS, (SQLCHAR *)b8, SQL_NTS, (SQLCHAR *)c8, SQL_NTS, (SQLCHAR *)d8, SQL_NTS);
    free(a8), free(b8), free(c8), free(d8);
    return r;
}

SQLRETURN SQL_API SQLPrimaryKeysW(SQLHSTMT s, SQLWCHAR *a, SQLSMALLINT al, SQLWCHAR *b, SQLSMALLINT bl, SQLWCHAR *c, SQLSMALLINT cl)
{
    char *a8 = u8(a, al), *b8 = u8(b, bl), *c8 = u8(c, cl);
    SQLRETURN r = SQLPrimaryKeys(s, (SQLCHAR *)a8, SQL_NTS, (SQLCHAR *)b8, SQL_NTS, (SQLCHAR *)c8, SQL_NTS);
    free(a8), free(b8), free(c8);
    return r;
}

SQLRETURN SQL_API SQLStatisticsW(SQLHSTMT s, SQLWCHAR *a, SQLSMALLINT al, SQLWCHAR *b, SQLSMALLINT bl, SQLWCHAR *c, SQLSMALLINT cl, SQLUSMALLINT u, SQLUSMALLINT x)
{
    char *a8 = u8(a, al), *b8 = u8(b, bl), *c8 = u8(c, cl);
    SQLRETURN r = SQLStatistics(s, (SQLCHAR *)a8, SQL_NTS, (SQLCHAR *)b8, SQL_NTS, (SQLCHAR *)c8, SQL_NTS, u, x);
    free(a8), free(b8), free(c8);
    return r;
}

SQLRETURN SQL_API SQLSpecialColumnsW(SQLHSTMT s, SQLUSMALLINT t, SQLWCHAR *a, SQLSMALLINT al, SQLWCHAR *b, SQLSMALLINT bl, SQLWCHAR *c, SQLSMALLINT cl, SQLUSMALLINT sc, SQLUSMALLINT nu)
{
    char *a8 = u8(a, al), *b8 = u8(b, bl), *c8 = u8(c, cl);
    SQLRETURN r = SQLSpecialColumns(s, t, (SQLCHAR *)a8, SQL_NTS, (SQLCHAR *)b8, SQL_NTS, (SQLCHAR *)c8, SQL_NTS, sc, nu);
    free(a8), free(b8), free(c8);
    return r;
}

/* ---------- Access functions added to SQLite ---------- */
static void acc_isnull(sqlite3_context *c, int n, sqlite3_value **v)
{
    sqlite3_result_int(c, sqlite3_value_type(v[0]) == SQLITE_NULL ? -1 : 0);
}

static unsigned fold(unsigned c) /* lower case for Latin, Latin-1, Latin Extended-A and Cyrillic */
{
    if (c < 0x80) return tolower(c);
    if ((c >= 0xC0 && c <= 0xDE && c != 0xD7) || (c >= 0x410 && c <= 0x42F)) return c + 0x20;
    if (c >= 0x400 && c <= 0x40F) return c + 0x50;
    if (c == 0x178) return 0xFF;
    if (c < 0x100 || c > 0x17E || c == 0x130 || c == 0x131 || c == 0x138 || c == 0x149) return c;
    int odd_upper = (c >= 0x139 && c <= 0x148) || c >= 0x179;
    return (c & 1) == odd_upper ? c + 1 : c;
}

static unsigned *folded(const unsigned char *s, int *n)
{
    unsigned *a = malloc((strlen((const char *)s) + 1) * sizeof *a);
    for (*n = 0; *s; ) a[(*n)++] = fold(next_cp(&s));
    return a;
}

/* InStr(text, part): 1-based character position, compared case-insensitively as Access does. */
static void acc_instr(sqlite3_context *c, int n, sqlite3_value **v)
{
    const unsigned char *a = sqlite3_value_text(v[0]), *b = sqlite3_value_text(v[1]);
    if (!a || !b) return sqlite3_result_null(c);
    int na, nb, pos = 0;
    unsigned *x = folded(a, &na), *y = folded(b, &nb);
    for (int i = 0; !pos && i + nb <= na; i++)
        if (!memcmp(x + i, y, nb * sizeof *y)) pos = i + 1;
    free(x), free(y);
    sqlite3_result_int(c, pos);
}

/* Format(date, 'yyyyMMdd'): Access date codes y m d h n s (m after h is minutes). */
static void acc_format(sqlite3_context *c, int n, sqlite3_value **v)
{
    const char *s = (const char *)sqlite3_value_text(v[0]), *f = (const char *)sqlite3_value_text(v[1]);
    int t[6] = {0}; /* y m d h n s */
    if (!s || !f) return sqlite3_result_null(c);
    if (sscanf(s, "%d-%d-%d %d:%d:%d", &t[0], &t[1], &t[2], &t[3], &t[4], &t[5]) < 3)
        return sqlite3_result_value(c, v[0]);
    char out[256], *o = out, last = 0;
    while (*f && o < out + 200) {
        char ch = tolower((unsigned char)*f);
        int run = 1;
        while (tolower((unsigned char)f[run]) == ch && ch) run++;
        const char *i = strchr("ymdhns", ch);
        if (!i) { *o++ = *f++; continue; }
        int k = (int)(i - "ymdhns");
        if (ch == 'm' && last == 'h') k = 4;
        o += sprintf(o, k == 0 && run >= 4 ? "%04d" : k == 0 || run >= 2 ? "%02d" : "%d", k ? t[k] : run >= 4 ? t[0] : t[0] % 100);
        last = ch;
        f += run;
    }
    *o = 0;
    sqlite3_result_text(c, out, -1, SQLITE_TRANSIENT);
}

static int add_functions(sqlite3 *db, char **err, const struct sqlite3_api_routines *api)
{
    int fl = SQLITE_UTF8 | SQLITE_DETERMINISTIC;
    sqlite3_create_function(db, "acc_isnull", 1, fl, NULL, acc_isnull, NULL, NULL);
    sqlite3_create_function(db, "instr", 2, fl, NULL, acc_instr, NULL, NULL);
    sqlite3_create_function(db, "format", 2, fl, NULL, acc_format, NULL, NULL);
    return SQLITE_OK;
}

__attribute__((constructor)) static void init(void)
{
    sqlite3_auto_extension((void (*)(void))add_functions);
}
