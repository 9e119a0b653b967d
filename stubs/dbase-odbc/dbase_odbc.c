/*
 * STAND-IN for Microsoft's dBASE ODBC driver (the data source "dBASE Files", DriverId=533), which
 * cannot be had on this machine. It is a small unixODBC driver that keeps the tables of the
 * DefaultDir folder in one SQLite file there (dbase.sqlite) and hands the SQL to SQLite,
 * translating only what the dBASE dialect does differently and the program's statements need:
 *   - SELECT * INTO New FROM Old     makes New with Old's columns, column types and rows;
 *   - CREATE INDEX Name ON Table ... names the index within its table, as dBASE index tags are;
 *   - DATE columns hold DD.MM.YYYY text: day-first input (12/10/2007, 12.10.2007, either with a
 *     time after it) is checked and stored so, text that is no date fails the statement, ORDER BY
 *     sorts by date and LIKE sees the DD.MM.YYYY text; they are returned with the SQL type DATE.
 * Only the ODBC functions that unixODBC and Mono's System.Data.Odbc call for those statements are
 * here, with the Unicode (W) entry points for text.
 */
#define _GNU_SOURCE
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/stat.h>
#include <sqlite3.h>
#include <sql.h>
#include <sqlext.h>
#include <sqlucode.h>

#define MAX_PARAMS 32

typedef struct { char state[6]; char msg[512]; } Diag;
typedef struct { Diag diag; } Env;
typedef struct { Diag diag; sqlite3 *db; } Dbc;
typedef struct {
    SQLSMALLINT ctype;
    SQLPOINTER value;
    SQLLEN *ind;
} Param;
typedef struct {
    Diag diag;
    Dbc *dbc;
    sqlite3_stmt *st;
    char *sql;              /* the statement as prepared, UTF-8 */
    Param params[MAX_PARAMS + 1];
    int has_row;            /* a row is current (after SQLFetch) */
    int pending;            /* a row was stepped to at execute and not yet fetched */
    SQLLEN rowcount;
    int getdata_col;        /* column and offset of a piecewise SQLGetData */
    SQLLEN getdata_off;
} Stmt;

/* ---- diagnostics ---- */

static SQLRETURN fail(Diag *d, const char *state, const char *msg)
{
    snprintf(d->state, sizeof d->state, "%s", state);
    snprintf(d->msg, sizeof d->msg, "[dBASE stand-in] %s", msg);
    return SQL_ERROR;
}

static Diag *diag_of(SQLSMALLINT type, SQLHANDLE h)
{
    switch (type) {
    case SQL_HANDLE_ENV: return &((Env *)h)->diag;
    case SQL_HANDLE_DBC: return &((Dbc *)h)->diag;
    case SQL_HANDLE_STMT: return &((Stmt *)h)->diag;
    }
    return NULL;
}

/* ---- UTF-16 (SQLWCHAR) and UTF-8 ---- */

static size_t wlen(const SQLWCHAR *w, SQLINTEGER len)
{
    size_t n = 0;
    if (len >= 0) return (size_t)len;
    while (w[n]) n++;
    return n;
}

static char *to_utf8(const SQLWCHAR *w, size_t n)
{
    char *s = malloc(n * 3 + 1), *p = s;
    for (size_t i = 0; i < n; i++) {
        unsigned long c = w[i];
        if (c >= 0xD800 && c < 0xDC00 && i + 1 < n && w[i + 1] >= 0xDC00 && w[i + 1] < 0xE000)
            c = 0x10000 + ((c - 0xD800) << 10) + (w[++i] - 0xDC00);
        if (c < 0x80) *p++ = (char)c;
        else if (c < 0x800) { *p++ = (char)(0xC0 | c >> 6); *p++ = (char)(0x80 | (c & 0x3F)); }
        else if (c < 0x10000) {
            *p++ = (char)(0xE0 | c >> 12); *p++ = (char)(0x80 | (c >> 6 & 0x3F));
            *p++ = (char)(0x80 | (c & 0x3F));
        } else {
            *p++ = (char)(0xF0 | c >> 18); *p++ = (char)(0x80 | (c >> 12 & 0x3F));
            *p++ = (char)(0x80 | (c >> 6 & 0x3F)); *p++ = (char)(0x80 | (c & 0x3F));
        }
    }
    *p = 0;
    return s;
}

/* UTF-8 to UTF-16; returns the number of SQLWCHARs, written to *out (malloc'd) */
static size_t to_utf16(const char *s, SQLWCHAR **out)
{
    size_t n = strlen(s), k = 0;
    SQLWCHAR *w = malloc((n + 1) * sizeof(SQLWCHAR));
    const unsigned char *p = (const unsigned char *)s;
    while (*p) {
        unsigned long c = *p++;
        int more = c >= 0xF0 ? 3 : c >= 0xE0 ? 2 : c >= 0xC0 ? 1 : 0;
        if (more) c &= 0x3F >> more;
        while (more-- && (*p & 0xC0) == 0x80) c = c << 6 | (*p++ & 0x3F);
        if (c >= 0x10000) {
            c -= 0x10000;
            w[k++] = (SQLWCHAR)(0xD800 + (c >> 10));
            w[k++] = (SQLWCHAR)(0xDC00 + (c & 0x3FF));
        } else w[k++] = (SQLWCHAR)c;
    }
    w[k] = 0;
    *out = w;
    return k;
}

static SQLRETURN truncated(Diag *d)
{
    fail(d, "01004", "String data, right truncated");
    return SQL_SUCCESS_WITH_INFO;
}

/* Copies a UTF-8 string out as SQLWCHAR text; buflen and *outlen count bytes when bytes is set,
 * else characters. */
static SQLRETURN put_wstr(Diag *d, const char *s, SQLPOINTER buf, SQLLEN buflen,
                          SQLSMALLINT *outlen, int bytes)
{
    SQLWCHAR *w;
    size_t n = to_utf16(s, &w), room = buf ? (size_t)(bytes ? buflen / 2 : buflen) : 0;
    if (room > 0) {
        size_t k = n < room ? n : room - 1;
        memcpy(buf, w, k * sizeof(SQLWCHAR));
        ((SQLWCHAR *)buf)[k] = 0;
    }
    free(w);
    if (outlen) *outlen = (SQLSMALLINT)(bytes ? n * 2 : n);
    return buf && n >= room ? truncated(d) : SQL_SUCCESS;
}

/* ---- DATE columns: DD.MM.YYYY text ---- */

/* Reads a day-first date, 12/10/2007 or 12.10.2007, optionally followed by a time such as
 * 0:00:00. Returns 1 with *y, *m, *d set when the text is a real date. */
static int parse_date(const char *s, int *y, int *m, int *d)
{
    static const int days[] = {31, 28, 31, 30, 31, 30, 31, 31, 30, 31, 30, 31};
    int year_at = 0, n = 0;
    char sep1, sep2;
    if (sscanf(s, " %2d%c%2d%c%n%4d%n", d, &sep1, m, &sep2, &year_at, y, &n) != 5
        || !strchr("./", sep1) || sep2 != sep1 || n - year_at != 4 || (s[n] && s[n] != ' ')
        || !isdigit((unsigned char)s[year_at])) /* a dBASE year is four digits, from 0001 on */
        return 0;
    for (s += n; *s; s++) /* a time after the date is allowed and left out */
        if (!isdigit((unsigned char)*s) && *s != ':' && *s != ' ') return 0;
    if (*y < 1 || *m < 1 || *m > 12 || *d < 1) return 0;
    int leap = (*y % 4 == 0 && *y % 100 != 0) || *y % 400 == 0;
    return *d <= days[*m - 1] + (*m == 2 && leap);
}

/* dbf_date(x): the DATE column's value of x, or an error when x is no date */
static void dbf_date(sqlite3_context *ctx, int argc, sqlite3_value **argv)
{
    int y, m, d;
    char out[16];
    const char *s = (const char *)sqlite3_value_text(argv[0]);
    (void)argc;
    if (sqlite3_value_type(argv[0]) == SQLITE_NULL) { sqlite3_result_null(ctx); return; }
    if (!parse_date(s, &y, &m, &d)) {
        char *msg = sqlite3_mprintf("'%s' is not a date (DD/MM/YYYY)", s);
        sqlite3_result_error(ctx, msg, -1);
        sqlite3_free(msg);
        return;
    }
    snprintf(out, sizeof out, "%02d.%02d.%04d", d, m, y);
    sqlite3_result_text(ctx, out, -1, SQLITE_TRANSIENT);
}

/* The DBFDATE collation orders DATE columns by year, month and day. */
static int date_key(int n, const void *p, long *key)
{
    char buf[32];
    int y, m, d;
    if (n >= (int)sizeof buf) return 0;
    memcpy(buf, p, (size_t)n);
    buf[n] = 0;
    if (!parse_date(buf, &y, &m, &d)) return 0;
    *key = (long)y * 10000 + m * 100 + d;
    return 1;
}

static int dbf_date_collate(void *arg, int n1, const void *p1, int n2, const void *p2)
{
    long k1, k2;
    (void)arg;
    if (date_key(n1, p1, &k1) && date_key(n2, p2, &k2)) return (k1 > k2) - (k1 < k2);
    int c = memcmp(p1, p2, (size_t)(n1 < n2 ? n1 : n2));
    return c ? c : n1 - n2;
}

/* ---- the dBASE dialect ---- */

/* Reads one identifier (plain or in double quotes) at *p into buf; returns 0 when there is none */
static int ident(const char **p, char *buf, size_t size)
{
    const char *s = *p;
    size_t n = 0;
    while (isspace((unsigned char)*s)) s++;
    if (*s == '"') {
        for (s++; *s && *s != '"'; s++) if (n + 1 < size) buf[n++] = *s;
        if (*s) s++;
    } else
        while (*s && (isalnum((unsigned char)*s) || *s == '_' || (unsigned char)*s >= 0x80))
            if (n + 1 < size) buf[n++] = *s++; else s++;
    buf[n] = 0;
    *p = s;
    return n > 0;
}

/* Matches the keyword kw at *p (case-insensitive, whole word) and steps past it */
static int keyword(const char **p, const char *kw)
{
    const char *s = *p;
    size_t n = strlen(kw);
    while (isspace((unsigned char)*s)) s++;
    if (strncasecmp(s, kw, n) || isalnum((unsigned char)s[n]) || s[n] == '_') return 0;
    *p = s + n;
    return 1;
}

static SQLRETURN sqlite_fail(Stmt *s)
{
    return fail(&s->diag, "HY000", sqlite3_errmsg(s->dbc->db));
}

static SQLRETURN exec_sql(Stmt *s, const char *sql)
{
    char *err = NULL;
    if (sqlite3_exec(s->dbc->db, sql, NULL, NULL, &err) == SQLITE_OK) return SQL_SUCCESS;
    fail(&s->diag, "HY000", err ? err : "error");
    sqlite3_free(err);
    return SQL_ERROR;
}

/* CREATE TABLE t (...): each DATE column gets the DBFDATE collation, and triggers that store
 * what is written into it through dbf_date(). */
static SQLRETURN create_table(Stmt *s, const char *sql)
{
    const char *open = strchr(sql, '('), *close = strrchr(sql, ')');
    const char *p = sql;
    char table[256], *out, *o;
    int depth = 0;
    if (!keyword(&p, "CREATE") || !keyword(&p, "TABLE") || !ident(&p, table, sizeof table)
        || !open || !close || close < open)
        return exec_sql(s, sql);
    out = o = malloc(strlen(sql) * 2 + 64);
    o += sprintf(o, "%.*s", (int)(open - sql + 1), sql);
    for (const char *def = open + 1; def < close;) {
        const char *end = def, *q;
        char name[256], type[256];
        for (; end < close && (depth || *end != ','); end++)
            depth += (*end == '(') - (*end == ')');
        q = def;
        o += sprintf(o, "%.*s", (int)(end - def), def);
        if (ident(&q, name, sizeof name) && ident(&q, type, sizeof type) && !strcasecmp(type, "DATE"))
            o += sprintf(o, " COLLATE DBFDATE");
        if (end < close) *o++ = ',';
        def = end + 1;
    }
    strcpy(o, close);
    SQLRETURN rc = exec_sql(s, out);
    free(out);
    if (rc != SQL_SUCCESS) return rc;

    sqlite3_stmt *info;
    char *q = sqlite3_mprintf("PRAGMA table_info(\"%w\")", table);
    sqlite3_prepare_v2(s->dbc->db, q, -1, &info, NULL);
    sqlite3_free(q);
    while (rc == SQL_SUCCESS && sqlite3_step(info) == SQLITE_ROW) {
        const char *col = (const char *)sqlite3_column_text(info, 1);
        if (strcasecmp((const char *)sqlite3_column_text(info, 2), "DATE")) continue;
        q = sqlite3_mprintf(
            "CREATE TRIGGER \"%w.%w.ins\" AFTER INSERT ON \"%w\" BEGIN UPDATE \"%w\" SET \"%w\" = "
            "dbf_date(NEW.\"%w\") WHERE rowid = NEW.rowid; END;"
            "CREATE TRIGGER \"%w.%w.upd\" AFTER UPDATE OF \"%w\" ON \"%w\" BEGIN UPDATE \"%w\" SET "
            "\"%w\" = dbf_date(NEW.\"%w\") WHERE rowid = NEW.rowid; END;",
            table, col, table, table, col, col, table, col, col, table, table, col, col);
        rc = exec_sql(s, q);
        sqlite3_free(q);
    }
    sqlite3_finalize(info);
    return rc;
}

/* SELECT * INTO dst FROM src: a new table with src's columns and types, then its rows */
static SQLRETURN select_into(Stmt *s, const char *dst, const char *src)
{
    sqlite3_stmt *info;
    sqlite3_str *create = sqlite3_str_new(s->dbc->db);
    char *q = sqlite3_mprintf("PRAGMA table_info(\"%w\")", src);
    int cols = 0;
    sqlite3_prepare_v2(s->dbc->db, q, -1, &info, NULL);
    sqlite3_free(q);
    sqlite3_str_appendf(create, "CREATE TABLE \"%w\" (", dst);
    while (sqlite3_step(info) == SQLITE_ROW)
        sqlite3_str_appendf(create, "%s\"%w\" %s", cols++ ? ", " : "",
                            sqlite3_column_text(info, 1), sqlite3_column_text(info, 2));
    sqlite3_finalize(info);
    sqlite3_str_appendall(create, ")");
    q = sqlite3_str_finish(create);
    SQLRETURN rc = cols ? create_table(s, q) : fail(&s->diag, "42S02", "no such table");
    sqlite3_free(q);
    if (rc != SQL_SUCCESS) return rc;
    q = sqlite3_mprintf("INSERT INTO \"%w\" SELECT * FROM \"%w\"", dst, src);
    rc = exec_sql(s, q);
    sqlite3_free(q);
    if (rc == SQL_SUCCESS) s->rowcount = sqlite3_changes(s->dbc->db);
    return rc;
}

/* Runs the statements that the dBASE dialect words differently; returns -1 for any other */
static int run_dialect(Stmt *s, SQLRETURN *rc)
{
    const char *p = s->sql;
    char a[256], b[256];
    if (keyword(&p, "SELECT")) {
        while (isspace((unsigned char)*p)) p++;
        if (*p++ == '*' && keyword(&p, "INTO") && ident(&p, a, sizeof a) && keyword(&p, "FROM")
            && ident(&p, b, sizeof b)) {
            while (isspace((unsigned char)*p)) p++;
            if (!*p) { *rc = select_into(s, a, b); return 0; }
        }
        return -1;
    }
    p = s->sql;
    if (keyword(&p, "CREATE") && keyword(&p, "TABLE")) { *rc = create_table(s, s->sql); return 0; }
    p = s->sql;
    if (keyword(&p, "CREATE") && keyword(&p, "INDEX") && ident(&p, a, sizeof a)
        && keyword(&p, "ON") && ident(&p, b, sizeof b)) {
        char *q = sqlite3_mprintf("CREATE INDEX \"%w.%w\" ON \"%w\" %s", b, a, b, p);
        *rc = exec_sql(s, q);
        sqlite3_free(q);
        return 0;
    }
    return -1;
}

/* ---- handles ---- */

SQLRETURN SQL_API SQLAllocHandle(SQLSMALLINT type, SQLHANDLE in, SQLHANDLE *out)
{
    switch (type) {
    case SQL_HANDLE_ENV: *out = calloc(1, sizeof(Env)); return SQL_SUCCESS;
    case SQL_HANDLE_DBC: *out = calloc(1, sizeof(Dbc)); return SQL_SUCCESS;
    case SQL_HANDLE_STMT: {
        Stmt *s = calloc(1, sizeof(Stmt));
        s->dbc = in;
        s->rowcount = -1;
        *out = s;
        return SQL_SUCCESS;
    }
    }
    return SQL_ERROR;
}

static void close_cursor(Stmt *s)
{
    if (s->st) sqlite3_reset(s->st);
    s->has_row = s->pending = 0;
}

SQLRETURN SQL_API SQLFreeStmt(SQLHSTMT h, SQLUSMALLINT option)
{
    Stmt *s = h;
    if (option == SQL_CLOSE) close_cursor(s);
    else if (option == SQL_RESET_PARAMS) memset(s->params, 0, sizeof s->params);
    else if (option == SQL_DROP) {
        sqlite3_finalize(s->st);
        free(s->sql);
        free(s);
    }
    return SQL_SUCCESS;
}

SQLRETURN SQL_API SQLFreeHandle(SQLSMALLINT type, SQLHANDLE h)
{
    if (type == SQL_HANDLE_STMT) return SQLFreeStmt(h, SQL_DROP);
    free(h);
    return SQL_SUCCESS;
}

SQLRETURN SQL_API SQLSetEnvAttr(SQLHENV h, SQLINTEGER attr, SQLPOINTER value, SQLINTEGER len)
{
    (void)h; (void)attr; (void)value; (void)len;
    return SQL_SUCCESS;
}

SQLRETURN SQL_API SQLSetConnectAttrW(SQLHDBC h, SQLINTEGER attr, SQLPOINTER value, SQLINTEGER len)
{
    (void)h; (void)attr; (void)value; (void)len;
    return SQL_SUCCESS;
}

SQLRETURN SQL_API SQLSetStmtAttrW(SQLHSTMT h, SQLINTEGER attr, SQLPOINTER value, SQLINTEGER len)
{
    (void)h; (void)attr; (void)value; (void)len;
    return SQL_SUCCESS;
}

/* ---- connection ---- */

SQLRETURN SQL_API SQLGetConnectAttrW(SQLHDBC h, SQLINTEGER attr, SQLPOINTER value, SQLINTEGER max,
                                     SQLINTEGER *len)
{
    (void)max; (void)len;
    *(SQLUINTEGER *)value = attr == SQL_ATTR_CONNECTION_DEAD && !((Dbc *)h)->db ? SQL_CD_TRUE : 0;
    return SQL_SUCCESS;
}

SQLRETURN SQL_API SQLDriverConnectW(SQLHDBC h, SQLHWND hwnd, SQLWCHAR *in, SQLSMALLINT inlen,
                                    SQLWCHAR *out, SQLSMALLINT outmax, SQLSMALLINT *outlen,
                                    SQLUSMALLINT completion)
{
    Dbc *c = h;
    char *conn = to_utf8(in, wlen(in, inlen)), dir[4096] = "", *path;
    struct stat st;
    (void)hwnd; (void)completion;
    /* DefaultDir=<folder>; backslashes are taken as slashes */
    for (char *p = conn; p && *p; p = strchr(p, ';') ? strchr(p, ';') + 1 : NULL) {
        while (*p == ' ') p++;
        if (!strncasecmp(p, "DefaultDir=", 11)) {
            size_t n = strcspn(p + 11, ";");
            snprintf(dir, sizeof dir, "%.*s", (int)n, p + 11);
        }
    }
    for (char *p = dir; *p; p++) if (*p == '\\') *p = '/';
    if (!*dir || stat(dir, &st) || !S_ISDIR(st.st_mode)) {
        free(conn);
        return fail(&c->diag, "08001", "The folder of DefaultDir does not exist");
    }
    path = sqlite3_mprintf("%s/dbase.sqlite", dir);
    int rc = sqlite3_open(path, &c->db);
    sqlite3_free(path);
    /* a damaged database fails here, as it does on open with dBASE */
    if (rc == SQLITE_OK) rc = sqlite3_exec(c->db, "SELECT count(*) FROM sqlite_master", NULL, NULL, NULL);
    if (rc != SQLITE_OK) {
        fail(&c->diag, "08001", sqlite3_errmsg(c->db));
        sqlite3_close(c->db);
        c->db = NULL;
        free(conn);
        return SQL_ERROR;
    }
    sqlite3_create_function(c->db, "dbf_date", 1, SQLITE_UTF8 | SQLITE_DETERMINISTIC, NULL,
                            dbf_date, NULL, NULL);
    sqlite3_create_collation(c->db, "DBFDATE", SQLITE_UTF8, NULL, dbf_date_collate);
    if (out) put_wstr(&c->diag, conn, out, outmax, outlen, 0);
    free(conn);
    return SQL_SUCCESS;
}

SQLRETURN SQL_API SQLDisconnect(SQLHDBC h)
{
    Dbc *c = h;
    sqlite3_close_v2(c->db);
    c->db = NULL;
    return SQL_SUCCESS;
}

SQLRETURN SQL_API SQLGetInfoW(SQLHDBC h, SQLUSMALLINT type, SQLPOINTER value, SQLSMALLINT max,
                              SQLSMALLINT *len)
{
    Dbc *c = h;
    const char *text = type == SQL_DRIVER_ODBC_VER ? "03.00"
                     : type == SQL_DRIVER_NAME ? "libdbaseodbc.so" : NULL;
    if (text) return put_wstr(&c->diag, text, value, max, len, 1);
    if (value) *(SQLUINTEGER *)value = 0;
    if (len) *len = sizeof(SQLUINTEGER);
    return SQL_SUCCESS;
}

/* ---- statements ---- */

SQLRETURN SQL_API SQLBindParameter(SQLHSTMT h, SQLUSMALLINT n, SQLSMALLINT io, SQLSMALLINT ctype,
                                   SQLSMALLINT sqltype, SQLULEN size, SQLSMALLINT digits,
                                   SQLPOINTER value, SQLLEN buflen, SQLLEN *ind)
{
    Stmt *s = h;
    (void)io; (void)sqltype; (void)size; (void)digits; (void)buflen;
    if (n < 1 || n > MAX_PARAMS) return fail(&s->diag, "07009", "Invalid parameter number");
    s->params[n] = (Param){ctype, value, ind};
    return SQL_SUCCESS;
}

static SQLRETURN prepare(Stmt *s, SQLWCHAR *text, SQLINTEGER len)
{
    s->diag.state[0] = 0;
    close_cursor(s);
    sqlite3_finalize(s->st);
    s->st = NULL;
    free(s->sql);
    s->sql = to_utf8(text, wlen(text, len));
    /* CREATE statements and SELECT * INTO are read when they run, in the dBASE dialect */
    const char *p = s->sql;
    if (keyword(&p, "CREATE")) return SQL_SUCCESS;
    if (sqlite3_prepare_v2(s->dbc->db, s->sql, -1, &s->st, NULL) != SQLITE_OK) {
        p = s->sql;
        return keyword(&p, "SELECT") ? SQL_SUCCESS : sqlite_fail(s);
    }
    return SQL_SUCCESS;
}

static SQLRETURN bind_params(Stmt *s)
{
    int n = sqlite3_bind_parameter_count(s->st);
    sqlite3_clear_bindings(s->st);
    for (int i = 1; i <= n && i <= MAX_PARAMS; i++) {
        Param *p = &s->params[i];
        SQLLEN ind = p->ind ? *p->ind : SQL_NTS;
        if (!p->value || ind == SQL_NULL_DATA) continue;
        switch (p->ctype) {
        case SQL_C_WCHAR: {
            char *u = to_utf8(p->value, ind == SQL_NTS ? wlen(p->value, -1) : (size_t)ind / 2);
            sqlite3_bind_text(s->st, i, u, -1, free);
            break;
        }
        case SQL_C_SLONG: sqlite3_bind_int(s->st, i, *(SQLINTEGER *)p->value); break;
        default:
            return fail(&s->diag, "HYC00", "Parameter type not supported");
        }
    }
    return SQL_SUCCESS;
}

static SQLRETURN execute(Stmt *s)
{
    SQLRETURN rc;
    s->diag.state[0] = 0;
    close_cursor(s);
    s->rowcount = -1;
    if (!s->sql) return fail(&s->diag, "HY010", "No statement prepared");
    if (run_dialect(s, &rc) == 0) return rc;
    if (!s->st) {
        if (sqlite3_prepare_v2(s->dbc->db, s->sql, -1, &s->st, NULL) != SQLITE_OK) return sqlite_fail(s);
    }
    if ((rc = bind_params(s)) != SQL_SUCCESS) return rc;
    switch (sqlite3_step(s->st)) {
    case SQLITE_ROW:
        s->pending = 1;
        return SQL_SUCCESS;
    case SQLITE_DONE:
        if (!sqlite3_column_count(s->st)) s->rowcount = sqlite3_changes(s->dbc->db);
        return SQL_SUCCESS;
    }
    rc = sqlite_fail(s);
    sqlite3_reset(s->st);
    return rc;
}

SQLRETURN SQL_API SQLExecDirectW(SQLHSTMT h, SQLWCHAR *text, SQLINTEGER len)
{
    SQLRETURN rc = prepare(h, text, len);
    return rc == SQL_SUCCESS ? execute(h) : rc;
}

SQLRETURN SQL_API SQLNumResultCols(SQLHSTMT h, SQLSMALLINT *count)
{
    Stmt *s = h;
    *count = s->st ? (SQLSMALLINT)sqlite3_column_count(s->st) : 0;
    return SQL_SUCCESS;
}

SQLRETURN SQL_API SQLRowCount(SQLHSTMT h, SQLLEN *count)
{
    *count = ((Stmt *)h)->rowcount;
    return SQL_SUCCESS;
}

/* The SQL type of a result column, from its declared type or else from the first row's value */
static SQLSMALLINT column_type(Stmt *s, int i)
{
    const char *decl = sqlite3_column_decltype(s->st, i);
    if (decl) return !strcasecmp(decl, "DATE") ? SQL_TYPE_DATE
                   : strcasestr(decl, "INT") ? SQL_INTEGER : SQL_WVARCHAR;
    if ((s->pending || s->has_row) && sqlite3_column_type(s->st, i) == SQLITE_INTEGER)
        return SQL_INTEGER;
    return SQL_WVARCHAR;
}

static SQLRETURN check_column(Stmt *s, SQLUSMALLINT col)
{
    if (!s->st || col < 1 || col > sqlite3_column_count(s->st))
        return fail(&s->diag, "07009", "Invalid descriptor index");
    return SQL_SUCCESS;
}

SQLRETURN SQL_API SQLColAttributeW(SQLHSTMT h, SQLUSMALLINT col, SQLUSMALLINT field,
                                   SQLPOINTER text, SQLSMALLINT max, SQLSMALLINT *len, SQLLEN *num)
{
    Stmt *s = h;
    if (check_column(s, col) != SQL_SUCCESS) return SQL_ERROR;
    if (field == SQL_DESC_NAME || field == SQL_DESC_LABEL)
        return put_wstr(&s->diag, sqlite3_column_name(s->st, col - 1), text, max, len, 1);
    if (num) *num = field == SQL_DESC_CONCISE_TYPE ? column_type(s, col - 1) : 0;
    return SQL_SUCCESS;
}

SQLRETURN SQL_API SQLFetch(SQLHSTMT h)
{
    Stmt *s = h;
    s->getdata_col = 0;
    if (!s->st) return fail(&s->diag, "24000", "Invalid cursor state");
    if (s->pending) {
        s->pending = 0;
        s->has_row = 1;
        return SQL_SUCCESS;
    }
    if (!s->has_row) return SQL_NO_DATA;
    switch (sqlite3_step(s->st)) {
    case SQLITE_ROW: return SQL_SUCCESS;
    case SQLITE_DONE: s->has_row = 0; return SQL_NO_DATA;
    }
    s->has_row = 0;
    return sqlite_fail(s);
}

/* Hands out UTF-16 text piece by piece, as SQLGetData does with a buffer too small for it */
static SQLRETURN get_text(Stmt *s, int col, const char *text, SQLPOINTER buf, SQLLEN buflen,
                          SQLLEN *ind)
{
    SQLWCHAR *w;
    SQLLEN total = (SQLLEN)to_utf16(text, &w) * 2, left, n;
    SQLRETURN rc = SQL_SUCCESS;
    if (s->getdata_col != col) { s->getdata_col = col; s->getdata_off = 0; }
    else if (s->getdata_off >= total) { free(w); return SQL_NO_DATA; }
    left = total - s->getdata_off;
    n = buflen >= 2 ? (buflen / 2 - 1) * 2 : 0;
    if (n > left) n = left;
    if (buflen >= 2) {
        memcpy(buf, (char *)w + s->getdata_off, (size_t)n);
        ((SQLWCHAR *)buf)[n / 2] = 0;
    }
    if (ind) *ind = left;
    s->getdata_off += n;
    if (n < left) rc = truncated(&s->diag);
    else if (!total) s->getdata_off = 1; /* an empty string is handed out once */
    free(w);
    return rc;
}

SQLRETURN SQL_API SQLGetData(SQLHSTMT h, SQLUSMALLINT col, SQLSMALLINT ctype, SQLPOINTER buf,
                             SQLLEN buflen, SQLLEN *ind)
{
    Stmt *s = h;
    int i = col - 1, y, m, d;
    s->diag.state[0] = 0;
    if (check_column(s, col) != SQL_SUCCESS) return SQL_ERROR;
    if (!s->has_row) return fail(&s->diag, "24000", "Invalid cursor state");
    if (sqlite3_column_type(s->st, i) == SQLITE_NULL) {
        if (ind) *ind = SQL_NULL_DATA;
        return SQL_SUCCESS;
    }
    const char *text = (const char *)sqlite3_column_text(s->st, i);
    switch (ctype) {
    case SQL_C_WCHAR:
        return get_text(s, col, text, buf, buflen, ind);
    case SQL_C_SLONG:
        *(SQLINTEGER *)buf = sqlite3_column_int(s->st, i);
        if (ind) *ind = sizeof(SQLINTEGER);
        return SQL_SUCCESS;
    case SQL_C_TYPE_DATE:
        if (!parse_date(text, &y, &m, &d)) return fail(&s->diag, "22007", "Invalid date value");
        *(SQL_DATE_STRUCT *)buf = (SQL_DATE_STRUCT){(SQLSMALLINT)y, (SQLUSMALLINT)m, (SQLUSMALLINT)d};
        if (ind) *ind = sizeof(SQL_DATE_STRUCT);
        return SQL_SUCCESS;
    }
    return fail(&s->diag, "HY003", "Program type out of range");
}

SQLRETURN SQL_API SQLMoreResults(SQLHSTMT h)
{
    close_cursor(h);
    return SQL_NO_DATA;
}

/* ---- errors ---- */

SQLRETURN SQL_API SQLGetDiagRecW(SQLSMALLINT type, SQLHANDLE h, SQLSMALLINT rec, SQLWCHAR *state,
                                 SQLINTEGER *native, SQLWCHAR *msg, SQLSMALLINT max,
                                 SQLSMALLINT *len)
{
    Diag *d = diag_of(type, h);
    if (!d || rec != 1 || !d->state[0]) return SQL_NO_DATA;
    if (state) for (int i = 0; i < 6; i++) state[i] = (SQLWCHAR)d->state[i];
    if (native) *native = 0;
    put_wstr(d, d->msg, msg, max, len, 0);
    return SQL_SUCCESS;
}

SQLRETURN SQL_API SQLGetDiagFieldW(SQLSMALLINT type, SQLHANDLE h, SQLSMALLINT rec,
                                   SQLSMALLINT field, SQLPOINTER value, SQLSMALLINT max,
                                   SQLSMALLINT *len)
{
    Diag *d = diag_of(type, h);
    (void)max; (void)len;
    if (!d) return SQL_INVALID_HANDLE;
    if (rec == 0 && field == SQL_DIAG_NUMBER) {
        *(SQLINTEGER *)value = d->state[0] ? 1 : 0;
        return SQL_SUCCESS;
    }
    return SQL_NO_DATA;
}
