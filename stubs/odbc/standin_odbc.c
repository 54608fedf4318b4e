/*
 * standin_odbc.c - a stand-in ODBC driver for tests and for running the program here
 * (Linux, Mono, unixODBC). It is NOT a database engine: it hands all work to SQLite
 * through the SQLite ODBC driver (Debian libsqliteodbc, libsqlite3odbc.so), forwarding
 * every ODBC call to it, and only
 *   - rewrites the connection string of the three Windows drivers the program uses
 *     (MS Access "Dbq=", SQL Server "Server=..;Database=..", Visual FoxPro "SourceDB=")
 *     into "Database=<sqlite file>" (FoxPro: a temporary SQLite file filled from the
 *     folder's .DBF files at connect),
 *   - rewrites the dialect bits of SQL text that SQLite does not accept
 *     (#MM/dd/yy# dates, TOP n, + joining strings, ISNULL, DATEPART(HOUR,..),
 *     DATEADD(day,..), CAST(.. AS DATE/VARCHAR/decimal), SET ...),
 *   - adds the dialect functions as SQLite functions (MID, LEN, CHR, CHARINDEX,
 *     DATEPART, DATEADD, GETDATE, CPCONVERT, ...),
 *   - reports CAST(.. AS DATE/DATETIME) result columns as date/timestamp columns.
 * The forwarding entry points are jumps in x86_64 or aarch64 assembly; install.sh gives the
 * SQLite ODBC driver's path (REAL_DRIVER) for the machine's library folder.
 * Build and register: install.sh beside this file.
 */
#define _GNU_SOURCE
#include <sql.h>
#include <sqlext.h>
#include <odbcinst.h>
#include <sqlite3.h>
#include <dlfcn.h>
#include <dirent.h>
#include <pthread.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <ctype.h>
#include <time.h>
#include <unistd.h>
#include <sys/stat.h>

#ifndef REAL_DRIVER
#define REAL_DRIVER "libsqlite3odbc.so"
#endif

/* ---------------------------------------------------------------- forwarding */
/* Every entry point not handled below jumps straight into the SQLite ODBC driver. */
#define FWD(X) X(SQLAllocConnect) X(SQLAllocEnv) X(SQLBindCol) X(SQLBindParam) \
 X(SQLBindParameter) X(SQLBrowseConnect) X(SQLBulkOperations) X(SQLCancel) X(SQLCloseCursor) \
 X(SQLColumnPrivileges) X(SQLColumns) X(SQLConnect) X(SQLCopyDesc) X(SQLDataSources) \
 X(SQLDescribeParam) X(SQLDisconnect) X(SQLDrivers) X(SQLEndTran) X(SQLError) X(SQLExecute) \
 X(SQLExtendedFetch) X(SQLFetch) X(SQLFetchScroll) X(SQLForeignKeys) \
 X(SQLFreeEnv) X(SQLGetConnectAttr) X(SQLGetConnectOption) \
 X(SQLGetCursorName) X(SQLGetData) X(SQLGetDescField) X(SQLGetDescRec) X(SQLGetDiagField) \
 X(SQLGetDiagRec) X(SQLGetEnvAttr) X(SQLGetFunctions) X(SQLGetInfo) X(SQLGetStmtAttr) \
 X(SQLGetStmtOption) X(SQLGetTypeInfo) X(SQLMoreResults) X(SQLNativeSql) X(SQLNumParams) \
 X(SQLNumResultCols) X(SQLParamData) X(SQLParamOptions) X(SQLPrimaryKeys) \
 X(SQLProcedureColumns) X(SQLProcedures) X(SQLPutData) X(SQLRowCount) X(SQLSetConnectAttr) \
 X(SQLSetConnectOption) X(SQLSetCursorName) X(SQLSetDescField) X(SQLSetDescRec) \
 X(SQLSetEnvAttr) X(SQLSetParam) X(SQLSetPos) X(SQLSetScrollOptions) X(SQLSetStmtAttr) \
 X(SQLSetStmtOption) X(SQLSpecialColumns) X(SQLStatistics) X(SQLTablePrivileges) \
 X(SQLTables) X(SQLTransact)
#if defined(__aarch64__)
#define JUMP(n) "\tadrp x16, r_" #n "\n\tldr x16, [x16, :lo12:r_" #n "]\n\tbr x16\n"
#else
#define JUMP(n) "\tjmp *r_" #n "(%rip)\n"
#endif
#define TRAMP(n) __asm__(".text\n.globl " #n "\n.type " #n ",@function\n" #n ":\n" JUMP(n)); \
  __attribute__((visibility("hidden"))) void *r_##n;
FWD(TRAMP)

static SQLRETURN (*real_AllocHandle)(SQLSMALLINT, SQLHANDLE, SQLHANDLE *);
static SQLRETURN (*real_AllocStmt)(SQLHDBC, SQLHSTMT *);
static SQLRETURN (*real_FreeHandle)(SQLSMALLINT, SQLHANDLE);
static SQLRETURN (*real_FreeStmt)(SQLHSTMT, SQLUSMALLINT);
static SQLRETURN (*real_FreeConnect)(SQLHDBC);
static SQLRETURN (*real_DriverConnect)(SQLHDBC, SQLHWND, SQLCHAR *, SQLSMALLINT, SQLCHAR *, SQLSMALLINT, SQLSMALLINT *, SQLUSMALLINT);
static SQLRETURN (*real_ExecDirect)(SQLHSTMT, SQLCHAR *, SQLINTEGER);
static SQLRETURN (*real_Prepare)(SQLHSTMT, SQLCHAR *, SQLINTEGER);
static SQLRETURN (*real_DescribeCol)(SQLHSTMT, SQLUSMALLINT, SQLCHAR *, SQLSMALLINT, SQLSMALLINT *, SQLSMALLINT *, SQLULEN *, SQLSMALLINT *, SQLSMALLINT *);
static SQLRETURN (*real_ColAttribute)(SQLHSTMT, SQLUSMALLINT, SQLUSMALLINT, SQLPOINTER, SQLSMALLINT, SQLSMALLINT *, SQLLEN *);
static SQLRETURN (*real_ColAttributes)(SQLHSTMT, SQLUSMALLINT, SQLUSMALLINT, SQLPOINTER, SQLSMALLINT, SQLSMALLINT *, SQLLEN *);

static SQLRETURN fail(void) { return SQL_ERROR; }
static int register_functions(sqlite3 *db, char **err, const void *api);

__attribute__((constructor)) static void standin_init(void)
{
    const char *p = getenv("STANDIN_SQLITEODBC");
    void *h = dlopen(p && *p ? p : REAL_DRIVER, RTLD_NOW | RTLD_LOCAL);
    if (!h) { fprintf(stderr, "standin_odbc: %s\n", dlerror()); }
#define RES(n) r_##n = h ? dlsym(h, #n) : NULL; if (!r_##n) r_##n = (void *) fail;
    FWD(RES)
#define RES2(v, n) *(void **) &v = h ? dlsym(h, n) : NULL; if (!v) *(void **) &v = (void *) fail;
    RES2(real_AllocHandle, "SQLAllocHandle") RES2(real_AllocStmt, "SQLAllocStmt")
    RES2(real_FreeHandle, "SQLFreeHandle") RES2(real_FreeStmt, "SQLFreeStmt") RES2(real_FreeConnect, "SQLFreeConnect")
    RES2(real_DriverConnect, "SQLDriverConnect") RES2(real_ExecDirect, "SQLExecDirect")
    RES2(real_Prepare, "SQLPrepare") RES2(real_DescribeCol, "SQLDescribeCol")
    RES2(real_ColAttribute, "SQLColAttribute") RES2(real_ColAttributes, "SQLColAttributes")
    sqlite3_auto_extension((void (*)(void)) register_functions);
}

/* ------------------------------------------------- handle -> dialect bookkeeping */
enum { D_NONE = 0, D_ACCESS, D_TSQL, D_FOX };
#define MAXH 4096
#define MAXCOLS 64
static struct hent { void *h; int dialect; char coltype[MAXCOLS]; } htab[MAXH];
static pthread_mutex_t hmu = PTHREAD_MUTEX_INITIALIZER;

static struct hent *hfind(void *h, int create)
{
    struct hent *freeslot = NULL;
    for (int i = 0; i < MAXH; i++) {
        if (htab[i].h == h) return &htab[i];
        if (!htab[i].h && !freeslot) freeslot = &htab[i];
    }
    if (create && freeslot) { memset(freeslot, 0, sizeof *freeslot); freeslot->h = h; return freeslot; }
    return NULL;
}
static int dialect_of(void *h)
{
    pthread_mutex_lock(&hmu);
    struct hent *e = hfind(h, 0);
    int d = e ? e->dialect : D_NONE;
    pthread_mutex_unlock(&hmu);
    return d;
}
static void set_dialect(void *h, int d)
{
    pthread_mutex_lock(&hmu);
    struct hent *e = hfind(h, 1);
    if (e) { e->dialect = d; memset(e->coltype, 0, MAXCOLS); }
    pthread_mutex_unlock(&hmu);
}

SQLRETURN SQLAllocHandle(SQLSMALLINT type, SQLHANDLE in, SQLHANDLE *out)
{
    SQLRETURN rc = real_AllocHandle(type, in, out);
    if (SQL_SUCCEEDED(rc) && out && *out && type != SQL_HANDLE_ENV)
        set_dialect(*out, type == SQL_HANDLE_STMT ? dialect_of(in) : D_NONE);
    return rc;
}
SQLRETURN SQLAllocStmt(SQLHDBC dbc, SQLHSTMT *out)
{
    SQLRETURN rc = real_AllocStmt(dbc, out);
    if (SQL_SUCCEEDED(rc) && out && *out) set_dialect(*out, dialect_of(dbc));
    return rc;
}

static void forget(void *h)
{
    pthread_mutex_lock(&hmu);
    struct hent *e = hfind(h, 0);
    if (e) e->h = NULL;
    pthread_mutex_unlock(&hmu);
}
SQLRETURN SQLFreeHandle(SQLSMALLINT type, SQLHANDLE h)
{
    SQLRETURN rc = real_FreeHandle(type, h);
    if (SQL_SUCCEEDED(rc)) forget(h);
    return rc;
}
SQLRETURN SQLFreeStmt(SQLHSTMT h, SQLUSMALLINT opt)
{
    SQLRETURN rc = real_FreeStmt(h, opt);
    if (SQL_SUCCEEDED(rc) && opt == SQL_DROP) forget(h);
    return rc;
}
SQLRETURN SQLFreeConnect(SQLHDBC h)
{
    SQLRETURN rc = real_FreeConnect(h);
    if (SQL_SUCCEEDED(rc)) forget(h);
    return rc;
}

/* ------------------------------------------------------------- small helpers */
typedef struct { char *s; size_t n, cap; } buf_t;
static void bput(buf_t *b, const char *s, size_t n)
{
    if (b->n + n + 1 > b->cap) { b->cap = (b->n + n + 1) * 2 + 64; b->s = realloc(b->s, b->cap); }
    memcpy(b->s + b->n, s, n); b->n += n; b->s[b->n] = 0;
}
static void bputs(buf_t *b, const char *s) { bput(b, s, strlen(s)); }
static void bputc(buf_t *b, unsigned cp) /* code point as UTF-8 */
{
    char t[4]; size_t n;
    if (cp < 0x80) { t[0] = cp; n = 1; }
    else if (cp < 0x800) { t[0] = 0xC0 | cp >> 6; t[1] = 0x80 | (cp & 63); n = 2; }
    else { t[0] = 0xE0 | cp >> 12; t[1] = 0x80 | (cp >> 6 & 63); t[2] = 0x80 | (cp & 63); n = 3; }
    bput(b, t, n);
}
static unsigned utf8_next(const unsigned char **p)
{
    const unsigned char *s = *p; unsigned c = *s++;
    if (c >= 0xF0 && s[0] && s[1] && s[2]) { c = (c & 7) << 18 | (s[0] & 63) << 12 | (s[1] & 63) << 6 | (s[2] & 63); s += 3; }
    else if (c >= 0xE0 && s[0] && s[1]) { c = (c & 15) << 12 | (s[0] & 63) << 6 | (s[1] & 63); s += 2; }
    else if (c >= 0xC0 && s[0]) { c = (c & 31) << 6 | (s[0] & 63); s += 1; }
    *p = s; return c;
}
static long utf8_len(const char *s) { long n = 0; for (; *s; s++) if ((*s & 0xC0) != 0x80) n++; return n; }
static const char *utf8_skip(const char *s, long chars) /* pointer after `chars` characters */
{
    while (*s && chars > 0) { s++; while ((*s & 0xC0) == 0x80) s++; chars--; }
    return s;
}

/* Windows-1250 and Mazovia (code page 620), upper halves, as Unicode. */
static const unsigned short cp1250[128]={0x20ac,0x81,0x201a,0x83,0x201e,0x2026,0x2020,0x2021,0x88,0x2030,0x160,0x2039,0x15a,0x164,0x17d,0x179,0x90,0x2018,0x2019,0x201c,0x201d,0x2022,0x2013,0x2014,0x98,0x2122,0x161,0x203a,0x15b,0x165,0x17e,0x17a,0xa0,0x2c7,0x2d8,0x141,0xa4,0x104,0xa6,0xa7,0xa8,0xa9,0x15e,0xab,0xac,0xad,0xae,0x17b,0xb0,0xb1,0x2db,0x142,0xb4,0xb5,0xb6,0xb7,0xb8,0x105,0x15f,0xbb,0x13d,0x2dd,0x13e,0x17c,0x154,0xc1,0xc2,0x102,0xc4,0x139,0x106,0xc7,0x10c,0xc9,0x118,0xcb,0x11a,0xcd,0xce,0x10e,0x110,0x143,0x147,0xd3,0xd4,0x150,0xd6,0xd7,0x158,0x16e,0xda,0x170,0xdc,0xdd,0x162,0xdf,0x155,0xe1,0xe2,0x103,0xe4,0x13a,0x107,0xe7,0x10d,0xe9,0x119,0xeb,0x11b,0xed,0xee,0x10f,0x111,0x144,0x148,0xf3,0xf4,0x151,0xf6,0xf7,0x159,0x16f,0xfa,0x171,0xfc,0xfd,0x163,0x2d9};
static const unsigned short mazovia[128]={0xc7,0xfc,0xe9,0xe2,0xe4,0xe0,0x105,0xe7,0xea,0xeb,0xe8,0xef,0xee,0x107,0xc4,0x104,0x118,0x119,0x142,0xf4,0xf6,0x106,0xfb,0xf9,0x15a,0xd6,0xdc,0xa2,0x141,0xa5,0x15b,0x192,0x179,0x17b,0xf3,0xd3,0x144,0x143,0x17a,0x17c,0xbf,0x2310,0xac,0xbd,0xbc,0xa1,0xab,0xbb,0x2591,0x2592,0x2593,0x2502,0x2524,0x2561,0x2562,0x2556,0x2555,0x2563,0x2551,0x2557,0x255d,0x255c,0x255b,0x2510,0x2514,0x2534,0x252c,0x251c,0x2500,0x253c,0x255e,0x255f,0x255a,0x2554,0x2569,0x2566,0x2560,0x2550,0x256c,0x2567,0x2568,0x2564,0x2565,0x2559,0x2558,0x2552,0x2553,0x256b,0x256a,0x2518,0x250c,0x2588,0x2584,0x258c,0x2590,0x2580,0x3b1,0xdf,0x393,0x3c0,0x3a3,0x3c3,0xb5,0x3c4,0x3a6,0x398,0x3a9,0x3b4,0x221e,0x3c6,0x3b5,0x2229,0x2261,0xb1,0x2265,0x2264,0x2320,0x2321,0xf7,0x2248,0xb0,0x2219,0xb7,0x221a,0x207f,0xb2,0x25a0,0xa0};

/* ------------------------------------------------------------ SQL functions */
static const char *txt(sqlite3_value *v) { return (const char *) sqlite3_value_text(v); }
#define NULLARG(i) if (sqlite3_value_type(argv[i]) == SQLITE_NULL) { sqlite3_result_null(ctx); return; }

static void f_isnull(sqlite3_context *ctx, int argc, sqlite3_value **argv)
{   /* Access ISNULL(x) -> true/false; T-SQL ISNULL(a, b) -> a unless NULL */
    if (argc == 1) sqlite3_result_int(ctx, sqlite3_value_type(argv[0]) == SQLITE_NULL ? -1 : 0);
    else sqlite3_result_value(ctx, sqlite3_value_type(argv[0]) == SQLITE_NULL ? argv[1] : argv[0]);
}
static void f_mid(sqlite3_context *ctx, int argc, sqlite3_value **argv)
{   /* MID(s, start[, len]), 1-based; a start below 1 gives '' */
    NULLARG(0) NULLARG(1)
    const char *s = txt(argv[0]); long st = sqlite3_value_int64(argv[1]);
    long n = argc > 2 ? sqlite3_value_int64(argv[2]) : 1L << 40;
    if (argc > 2 && sqlite3_value_type(argv[2]) == SQLITE_NULL) { sqlite3_result_null(ctx); return; }
    if (st < 1 || n <= 0) { sqlite3_result_text(ctx, "", 0, SQLITE_STATIC); return; }
    const char *a = utf8_skip(s, st - 1), *b = utf8_skip(a, n);
    sqlite3_result_text(ctx, a, b - a, SQLITE_TRANSIENT);
}
static void f_len(sqlite3_context *ctx, int argc, sqlite3_value **argv)
{   /* LEN: characters; T-SQL's LEN (user data 1) ignores trailing spaces */
    (void) argc; NULLARG(0)
    const char *s = txt(argv[0]); long n = utf8_len(s);
    if (sqlite3_user_data(ctx)) { size_t k = strlen(s); while (k && s[k - 1] == ' ') { k--; n--; } }
    sqlite3_result_int64(ctx, n);
}
static void f_chr(sqlite3_context *ctx, int argc, sqlite3_value **argv)
{
    (void) argc; NULLARG(0)
    long c = sqlite3_value_int64(argv[0]); buf_t b = {0};
    bputc(&b, c >= 128 && c < 256 ? cp1250[c - 128] : (unsigned) c & 0xFFFF);
    sqlite3_result_text(ctx, b.s, b.n, free);
}
static void f_charindex(sqlite3_context *ctx, int argc, sqlite3_value **argv)
{   /* CHARINDEX(needle, haystack[, start]) -> 1-based position or 0 */
    NULLARG(0) NULLARG(1)
    const char *nd = txt(argv[0]), *hs = txt(argv[1]);
    long st = argc > 2 ? sqlite3_value_int64(argv[2]) : 1; if (st < 1) st = 1;
    const char *from = utf8_skip(hs, st - 1), *f = strstr(from, nd);
    if (!f || !*nd) { sqlite3_result_int(ctx, 0); return; }
    long pos = st; for (const char *p = from; p < f; p++) if ((*p & 0xC0) != 0x80) pos++;
    sqlite3_result_int64(ctx, pos);
}
static int parse_dt(const char *s, struct tm *tm)
{
    memset(tm, 0, sizeof *tm);
    int y, mo, d, h = 0, mi = 0, se = 0;
    if (!s || sscanf(s, "%d-%d-%d%*[ T]%d:%d:%d", &y, &mo, &d, &h, &mi, &se) < 3) return 0;
    tm->tm_year = y - 1900; tm->tm_mon = mo - 1; tm->tm_mday = d;
    tm->tm_hour = h; tm->tm_min = mi; tm->tm_sec = se; return 1;
}
static void result_dt(sqlite3_context *ctx, struct tm *tm, int with_time)
{
    char o[32];
    strftime(o, sizeof o, with_time ? "%Y-%m-%d %H:%M:%S" : "%Y-%m-%d", tm);
    sqlite3_result_text(ctx, o, -1, SQLITE_TRANSIENT);
}
static int part_of(const char *p)
{   /* 0 year 1 month 2 day 3 hour 4 minute 5 second 6 weekday 7 dayofyear */
    static const char *names[] = {"year","yy","yyyy","month","mm","m","day","dd","d","hour","hh",
        "minute","mi","n","second","ss","s","weekday","dw","dayofyear","dy","y"};
    static const int code[] = {0,0,0,1,1,1,2,2,2,3,3,4,4,4,5,5,5,6,6,7,7,7};
    for (unsigned i = 0; p && i < sizeof code / sizeof *code; i++) if (!strcasecmp(p, names[i])) return code[i];
    return -1;
}
static void f_datepart(sqlite3_context *ctx, int argc, sqlite3_value **argv)
{
    (void) argc; NULLARG(1)
    struct tm tm; int p = part_of(txt(argv[0]));
    if (p < 0 || !parse_dt(txt(argv[1]), &tm)) { sqlite3_result_null(ctx); return; }
    time_t t = timegm(&tm); gmtime_r(&t, &tm);
    int v[] = {tm.tm_year + 1900, tm.tm_mon + 1, tm.tm_mday, tm.tm_hour, tm.tm_min, tm.tm_sec, tm.tm_wday + 1, tm.tm_yday + 1};
    sqlite3_result_int(ctx, v[p]);
}
static void f_dateadd(sqlite3_context *ctx, int argc, sqlite3_value **argv)
{
    (void) argc; NULLARG(1) NULLARG(2)
    struct tm tm; int p = part_of(txt(argv[0])); long n = sqlite3_value_int64(argv[1]);
    if (p < 0 || !parse_dt(txt(argv[2]), &tm)) { sqlite3_result_null(ctx); return; }
    switch (p) { case 0: tm.tm_year += n; break; case 1: tm.tm_mon += n; break; case 3: tm.tm_hour += n; break;
        case 4: tm.tm_min += n; break; case 5: tm.tm_sec += n; break; default: tm.tm_mday += n; }
    time_t t = timegm(&tm); gmtime_r(&t, &tm);
    result_dt(ctx, &tm, 1);
}
static void f_getdate(sqlite3_context *ctx, int argc, sqlite3_value **argv)
{
    (void) argc; (void) argv; struct tm tm; time_t t = time(NULL);
    localtime_r(&t, &tm); result_dt(ctx, &tm, 1);
}
static void f_todate(sqlite3_context *ctx, int argc, sqlite3_value **argv)
{   /* CAST(x AS DATE) / CAST(x AS DATETIME): text 'YYYY-MM-DD[ HH:MM:SS]' */
    (void) argc; NULLARG(0) struct tm tm;
    if (!parse_dt(txt(argv[0]), &tm)) { sqlite3_result_value(ctx, argv[0]); return; }
    result_dt(ctx, &tm, sqlite3_user_data(ctx) != NULL);
}
static void f_decimal(sqlite3_context *ctx, int argc, sqlite3_value **argv)
{   /* CAST(x AS decimal(p,s)): a number, reported as a DECIMAL column */
    (void) argc; NULLARG(0) sqlite3_result_double(ctx, sqlite3_value_double(argv[0]));
}
static void f_cpconvert(sqlite3_context *ctx, int argc, sqlite3_value **argv)
{   /* CPCONVERT(620, 1250, x): x holds Mazovia bytes read as Windows-1250; give real text */
    (void) argc; NULLARG(2)
    if (sqlite3_value_int(argv[0]) != 620 || sqlite3_value_int(argv[1]) != 1250) { sqlite3_result_value(ctx, argv[2]); return; }
    const unsigned char *s = sqlite3_value_text(argv[2]); buf_t b = {0}; bput(&b, "", 0);
    while (*s) {
        unsigned c = utf8_next(&s), out = c;
        for (int i = 0; c >= 0x80 && i < 128; i++) if (cp1250[i] == c) { out = mazovia[i]; break; }
        bputc(&b, out);
    }
    sqlite3_result_text(ctx, b.s, b.n, free);
}
static int register_functions(sqlite3 *db, char **err, const void *api)
{
    (void) err; (void) api;
    static int one = 1;
    struct { const char *n; int argc; void (*f)(sqlite3_context *, int, sqlite3_value **); void *ud; } fs[] = {
        {"x_isnull", 1, f_isnull, 0}, {"x_isnull", 2, f_isnull, 0},
        {"mid", 2, f_mid, 0}, {"mid", 3, f_mid, 0}, {"len", 1, f_len, 0}, {"x_tlen", 1, f_len, &one},
        {"chr", 1, f_chr, 0}, {"charindex", 2, f_charindex, 0}, {"charindex", 3, f_charindex, 0},
        {"datepart", 2, f_datepart, 0}, {"dateadd", 3, f_dateadd, 0}, {"getdate", 0, f_getdate, 0},
        {"x_date", 1, f_todate, 0}, {"x_datetime", 1, f_todate, &one}, {"cpconvert", 3, f_cpconvert, 0},
        {"x_decimal", 1, f_decimal, 0},
    };
    for (unsigned i = 0; i < sizeof fs / sizeof *fs; i++)
        sqlite3_create_function(db, fs[i].n, fs[i].argc, SQLITE_UTF8 | (fs[i].f == f_getdate ? 0 : SQLITE_DETERMINISTIC),
                                fs[i].ud, fs[i].f, NULL, NULL);
    return SQLITE_OK;
}

/* --------------------------------------------------------------- SQL rewrite */
static size_t skip_quoted(const char *s, size_t i) /* s[i] is an opening quote; index after it */
{
    char q = s[i] == '[' ? ']' : s[i];
    for (i++; s[i]; i++) {
        if (s[i] == q) { if (q == '\'' && s[i + 1] == '\'') { i++; continue; } return i + 1; }
    }
    return i;
}
static size_t skip_ws(const char *s, size_t i) { while (s[i] && isspace((unsigned char) s[i])) i++; return i; }
static int is_id(int c) { return isalnum(c) || c == '_' || c == '$' || c >= 0x80; }
static size_t word_end(const char *s, size_t i) { while (s[i] && is_id((unsigned char) s[i])) i++; return i; }
static int word_is(const char *s, size_t a, size_t b, const char *w) { return b - a == strlen(w) && !strncasecmp(s + a, w, b - a); }

/* matching ')' for the '(' at s[i]; also the start of the last depth-1 AS word */
static size_t match_paren(const char *s, size_t i, size_t *as_pos)
{
    int depth = 0; *as_pos = 0;
    while (s[i]) {
        char c = s[i];
        if (c == '\'' || c == '"' || c == '`' || c == '[') { i = skip_quoted(s, i); continue; }
        if (c == '(') depth++;
        else if (c == ')') { if (--depth == 0) return i; }
        else if (is_id((unsigned char) c)) {
            size_t e = word_end(s, i);
            if (depth == 1 && word_is(s, i, e, "as")) *as_pos = i;
            i = e; continue;
        }
        i++;
    }
    return 0;
}

enum { T_OTHER, T_STR, T_TEXTCLOSE };
struct pend { size_t as_pos, close; const char *suffix; int depth; };

static char *rewrite_sql(const char *s, int dialect)
{
    buf_t o = {0}; bput(&o, "", 0);
    size_t i = skip_ws(s, 0);
    if (dialect == D_TSQL && !strncasecmp(s + i, "set", 3) && isspace((unsigned char) s[i + 3])) {
        bputs(&o, "SELECT 1 WHERE 0"); return o.s;            /* SET DATEFORMAT etc.: nothing to do */
    }
    struct pend st[64]; int nst = 0;
    long limits[64] = {0}; int depth = 0, prev = T_OTHER;
    i = 0;
    while (s[i]) {
        char c = s[i];
        if (nst && i == st[nst - 1].as_pos) {                  /* end of a CAST(... AS type) */
            nst--; bputs(&o, st[nst].suffix); i = st[nst].close + 1; depth--;
            prev = strstr(st[nst].suffix, "TEXT") ? T_TEXTCLOSE : T_OTHER; continue;
        }
        if (isspace((unsigned char) c)) { bput(&o, &c, 1); i++; continue; }
        if (c == '\'' || c == '"' || c == '`' || c == '[') {
            size_t e = skip_quoted(s, i); bput(&o, s + i, e - i); i = e; prev = c == '\'' ? T_STR : T_OTHER; continue;
        }
        if (c == '#' && dialect == D_ACCESS) {                 /* #MM/dd/yy# or #MM/dd/yyyy# */
            int m, d, y, n = 0; char s1, s2;                  /* separator / or - */
            if (sscanf(s + i + 1, "%d%c%d%c%d%n", &m, &s1, &d, &s2, &y, &n) == 5 && s[i + 1 + n] == '#' &&
                strchr("/-", s1) && s1 == s2) {
                if (y < 100) y += y < 30 ? 2000 : 1900;
                char t[32]; snprintf(t, sizeof t, "'%04d-%02d-%02d'", y, m, d);
                bputs(&o, t); i += n + 2; prev = T_STR; continue;
            }
        }
        if (c == '+') {
            int concat = dialect == D_ACCESS || dialect == D_FOX;
            if (dialect == D_TSQL) {
                size_t j = skip_ws(s, i + 1);
                concat = prev == T_STR || prev == T_TEXTCLOSE || s[j] == '\'' ||
                         ((s[j] == 'N' || s[j] == 'n') && s[j + 1] == '\'');
            }
            bputs(&o, concat ? "||" : "+"); i++; prev = T_OTHER; continue;
        }
        if (c == '(') { depth++; bput(&o, &c, 1); i++; prev = T_OTHER; continue; }
        if (c == ')') {
            if (depth < 64 && limits[depth]) {
                char t[32]; snprintf(t, sizeof t, " LIMIT %ld", limits[depth]); bputs(&o, t); limits[depth] = 0;
            }
            depth--; bput(&o, &c, 1); i++; prev = T_OTHER; continue;
        }
        if (is_id((unsigned char) c) && !(isdigit((unsigned char) c))) {
            size_t e = word_end(s, i), j = skip_ws(s, e);
            int call = s[j] == '(';
            prev = T_OTHER;
            if (word_is(s, i, e, "select") && depth >= 0 && depth < 64) {
                bput(&o, s + i, e - i);
                size_t k = j, ke = word_end(s, k);
                if (word_is(s, k, ke, "distinct") || word_is(s, k, ke, "all")) { k = skip_ws(s, ke); ke = word_end(s, k); }
                if (word_is(s, k, ke, "top")) {
                    size_t ns = skip_ws(s, ke); char *ne;
                    long n = strtol(s + ns, &ne, 10);
                    if (ne > s + ns) {                          /* drop "TOP n", add LIMIT n at the end */
                        bput(&o, s + e, k - e); limits[depth] = n; i = ne - s; continue;
                    }
                }
                i = e; continue;
            }
            if (call && word_is(s, i, e, "isnull")) { bputs(&o, "x_isnull"); i = e; continue; }
            if (call && dialect == D_TSQL && word_is(s, i, e, "len")) { bputs(&o, "x_tlen"); i = e; continue; }
            if (call && (word_is(s, i, e, "datepart") || word_is(s, i, e, "dateadd"))) {
                size_t ws = skip_ws(s, j + 1), we = word_end(s, ws), cm = skip_ws(s, we);
                if (we > ws && s[cm] == ',') {                  /* DATEPART(HOUR, x) -> datepart('HOUR', x) */
                    bput(&o, s + i, e - i); bputs(&o, "('"); bput(&o, s + ws, we - ws); bputs(&o, "',");
                    depth++; i = cm + 1; continue;
                }
            }
            if (call && word_is(s, i, e, "cast") && nst < 64) {
                size_t as_pos, close = match_paren(s, j, &as_pos);
                if (close && as_pos) {
                    size_t ts = skip_ws(s, as_pos + 2), te = word_end(s, ts);
                    const char *pre = "CAST(", *suf = NULL;
                    if (word_is(s, ts, te, "date")) { pre = "x_date("; suf = ")"; }
                    else if (te - ts >= 8 && !strncasecmp(s + ts, "datetime", 8)) { pre = "x_datetime("; suf = ")"; }
                    else if (word_is(s, ts, te, "smalldatetime")) { pre = "x_datetime("; suf = ")"; }
                    else if ((word_is(s, ts, te, "varchar") || word_is(s, ts, te, "nvarchar") || word_is(s, ts, te, "char") || word_is(s, ts, te, "nchar") || word_is(s, ts, te, "text") || word_is(s, ts, te, "ntext"))) suf = " AS TEXT)";
                    else if (word_is(s, ts, te, "decimal") || word_is(s, ts, te, "numeric") || word_is(s, ts, te, "money")) { pre = "x_decimal("; suf = ")"; }
                    else if (word_is(s, ts, te, "float") || word_is(s, ts, te, "real")) suf = " AS REAL)";
                    else if (word_is(s, ts, te, "int") || word_is(s, ts, te, "integer") || word_is(s, ts, te, "bigint") || word_is(s, ts, te, "smallint") || word_is(s, ts, te, "tinyint") || word_is(s, ts, te, "bit")) suf = " AS INTEGER)";
                    if (suf) {
                        bputs(&o, pre); st[nst].as_pos = as_pos; st[nst].close = close; st[nst].suffix = suf; nst++;
                        depth++; i = j + 1; continue;
                    }
                }
            }
            bput(&o, s + i, e - i); i = e; continue;
        }
        if (isdigit((unsigned char) c)) {
            size_t e = i; while (isalnum((unsigned char) s[e]) || s[e] == '.') e++;
            bput(&o, s + i, e - i); i = e; prev = T_OTHER; continue;
        }
        bput(&o, &c, 1); i++; prev = T_OTHER;
    }
    if (limits[0]) {
        while (o.n && (isspace((unsigned char) o.s[o.n - 1]) || o.s[o.n - 1] == ';')) o.s[--o.n] = 0;
        char t[32]; snprintf(t, sizeof t, " LIMIT %ld", limits[0]); bputs(&o, t);
    }
    return o.s;
}

/* which columns of the first SELECT list are x_date(...) / x_datetime(...) */
static void note_coltypes(void *hstmt, const char *q)
{
    pthread_mutex_lock(&hmu);
    struct hent *e = hfind(hstmt, 1);
    if (!e) { pthread_mutex_unlock(&hmu); return; }
    memset(e->coltype, 0, MAXCOLS);
    size_t i = skip_ws(q, 0), we = word_end(q, i);
    if (word_is(q, i, we, "select")) {
        int col = 0, depth = 0, start = 1, operand = 0; i = we;
        while (q[i] && col < MAXCOLS) {
            char c = q[i];
            if (isspace((unsigned char) c)) { i++; continue; }
            if (start && depth == 0) {
                if (!strncasecmp(q + i, "x_datetime(", 11)) e->coltype[col] = 'T';
                else if (!strncasecmp(q + i, "x_date(", 7)) e->coltype[col] = 'D';
                else if (!strncasecmp(q + i, "x_decimal(", 10)) e->coltype[col] = 'N';
                start = 0;
            }
            if (c == '\'' || c == '"' || c == '`' || c == '[') { i = skip_quoted(q, i); operand = 1; continue; }
            if (c == '(') depth++;
            else if (c == ')') { depth--; operand = 1; }
            else if (c == ',' && depth == 0) { col++; start = 1; operand = 0; }
            else if (depth == 0 && strchr("+-*/", c) && operand && q[i - 1] != '.' && !e->coltype[col])
                e->coltype[col] = 'A';                          /* arithmetic: a number, maybe fractional */
            else if (is_id((unsigned char) c)) {
                size_t e2 = word_end(q, i);
                if (depth == 0 && word_is(q, i, e2, "from")) break;
                i = e2; operand = 1; continue;
            }
            i++;
        }
    }
    pthread_mutex_unlock(&hmu);
}
static char coltype_of(void *hstmt, int col)
{
    char t = 0;
    pthread_mutex_lock(&hmu);
    struct hent *e = hfind(hstmt, 0);
    if (e && col >= 1 && col <= MAXCOLS) t = e->coltype[col - 1];
    pthread_mutex_unlock(&hmu);
    return t;
}

static char *prepare_text(SQLHSTMT h, SQLCHAR *sql, SQLINTEGER len)
{
    char *in = len == SQL_NTS ? strdup((char *) sql) : strndup((char *) sql, len);
    int d = dialect_of(h);
    char *out = d ? rewrite_sql(in, d) : strdup(in);
    free(in);
    note_coltypes(h, out);
    if (getenv("STANDIN_ODBC_TRACE")) fprintf(stderr, "standin_odbc SQL: %s\n", out);
    return out;
}
SQLRETURN SQLExecDirect(SQLHSTMT h, SQLCHAR *sql, SQLINTEGER len)
{
    char *q = prepare_text(h, sql, len);
    SQLRETURN rc = real_ExecDirect(h, (SQLCHAR *) q, SQL_NTS);
    free(q); return rc;
}
SQLRETURN SQLPrepare(SQLHSTMT h, SQLCHAR *sql, SQLINTEGER len)
{
    char *q = prepare_text(h, sql, len);
    SQLRETURN rc = real_Prepare(h, (SQLCHAR *) q, SQL_NTS);
    free(q); return rc;
}
/* Column type to report instead of the SQLite driver's: 'D' date, 'T' timestamp, 'N' decimal.
   From the rewrite (CAST(.. AS DATE/DATETIME/decimal)) or from a declared DECIMAL/NUMERIC/MONEY
   column, which the SQLite driver would give as text or double. */
static char col_override(SQLHSTMT h, SQLUSMALLINT col)
{
    char t = coltype_of(h, col), name[64] = "";
    SQLSMALLINT len = 0;
    SQLLEN st = 0;
    if (t == 'A') {       /* the SQLite driver types such a column by its first row: 2 then 2.5 would lose .5 */
        if (SQL_SUCCEEDED(real_ColAttribute(h, col, SQL_DESC_CONCISE_TYPE, NULL, 0, NULL, &st)) &&
            (st == SQL_INTEGER || st == SQL_BIGINT || st == SQL_SMALLINT || st == SQL_DOUBLE || st == SQL_FLOAT || st == SQL_REAL))
            return 'N';
        t = 0;
    }
    if (t) return t;
    if (SQL_SUCCEEDED(real_ColAttribute(h, col, SQL_DESC_TYPE_NAME, name, sizeof name, &len, NULL)) &&
        (!strncasecmp(name, "decimal", 7) || !strncasecmp(name, "numeric", 7) || !strncasecmp(name, "money", 5) ||
         !strncasecmp(name, "currency", 8)))
        return 'N';
    return 0;
}
static void fix_type(char t, SQLSMALLINT *type, SQLULEN *size, SQLSMALLINT *digits)
{
    if (!t) return;
    if (type) *type = t == 'D' ? SQL_TYPE_DATE : t == 'T' ? SQL_TYPE_TIMESTAMP : SQL_DECIMAL;
    if (size) *size = t == 'D' ? 10 : t == 'T' ? 19 : 28;
    if (digits && t == 'N') *digits = 4;
}
SQLRETURN SQLDescribeCol(SQLHSTMT h, SQLUSMALLINT col, SQLCHAR *name, SQLSMALLINT max, SQLSMALLINT *nlen,
                         SQLSMALLINT *type, SQLULEN *size, SQLSMALLINT *digits, SQLSMALLINT *nullable)
{
    SQLRETURN rc = real_DescribeCol(h, col, name, max, nlen, type, size, digits, nullable);
    if (SQL_SUCCEEDED(rc)) fix_type(col_override(h, col), type, size, digits);
    return rc;
}
static SQLRETURN colattr(SQLRETURN rc, SQLHSTMT h, SQLUSMALLINT col, SQLUSMALLINT field, SQLLEN *num)
{
    char t = SQL_SUCCEEDED(rc) && num ? col_override(h, col) : 0;
    if (t) {
        if (field == SQL_DESC_CONCISE_TYPE || field == SQL_DESC_TYPE || field == SQL_COLUMN_TYPE)
            *num = t == 'N' ? SQL_DECIMAL : field == SQL_DESC_TYPE ? SQL_DATETIME : t == 'D' ? SQL_TYPE_DATE : SQL_TYPE_TIMESTAMP;
        else if (field == SQL_DESC_LENGTH || field == SQL_COLUMN_LENGTH || field == SQL_DESC_DISPLAY_SIZE || field == SQL_COLUMN_PRECISION || field == SQL_DESC_PRECISION)
            *num = t == 'D' ? 10 : t == 'T' ? 19 : 28;
        else if (t == 'N' && (field == SQL_DESC_SCALE || field == SQL_COLUMN_SCALE))
            *num = 4;
    }
    return rc;
}
SQLRETURN SQLColAttribute(SQLHSTMT h, SQLUSMALLINT col, SQLUSMALLINT field, SQLPOINTER cattr, SQLSMALLINT blen,
                          SQLSMALLINT *slen, SQLLEN *num)
{
    return colattr(real_ColAttribute(h, col, field, cattr, blen, slen, num), h, col, field, num);
}
SQLRETURN SQLColAttributes(SQLHSTMT h, SQLUSMALLINT col, SQLUSMALLINT field, SQLPOINTER cattr, SQLSMALLINT blen,
                           SQLSMALLINT *slen, SQLLEN *num)
{
    return colattr(real_ColAttributes(h, col, field, cattr, blen, slen, num), h, col, field, num);
}

/* ------------------------------------------------------------ paths, DBF load */
/* Windows backslashes to slashes, then each missing path part looked up ignoring case. */
static char *fix_path(const char *in)
{
    char *p = strdup(in);
    for (char *c = p; *c; c++) if (*c == '\\') *c = '/';
    size_t n = strlen(p); while (n > 1 && p[n - 1] == '/') p[--n] = 0;
    struct stat sb;
    if (p[0] != '/' || stat(p, &sb) == 0) return p;
    buf_t o = {0}; bput(&o, "", 0);
    for (char *part = strtok(p, "/"); part; part = strtok(NULL, "/")) {
        size_t base = o.n; bputs(&o, "/"); bputs(&o, part);
        if (stat(o.s, &sb) == 0) continue;
        o.s[base] = 0; o.n = base;
        DIR *d = opendir(base ? o.s : "/"); struct dirent *de; const char *hit = part;
        while (d && (de = readdir(d))) if (!strcasecmp(de->d_name, part)) { hit = de->d_name; break; }
        bputs(&o, "/"); bputs(&o, hit);
        if (d) closedir(d);
    }
    free(p); return o.s;
}

static void load_dbf(sqlite3 *db, const char *path, const char *table, int keep_deleted)
{
    FILE *f = fopen(path, "rb"); if (!f) return;
    unsigned char h[32];
    if (fread(h, 1, 32, f) != 32) { fclose(f); return; }
    unsigned long nrec = h[4] | h[5] << 8 | h[6] << 16 | (unsigned long) h[7] << 24;
    unsigned hsize = h[8] | h[9] << 8, rsize = h[10] | h[11] << 8;
    struct fld { char name[12]; char type; int len, dec, off; } fl[256]; int nf = 0, off = 1;
    unsigned char fd[32];
    while (nf < 256 && fread(fd, 1, 1, f) == 1 && fd[0] != 0x0D && fread(fd + 1, 1, 31, f) == 31) {
        memcpy(fl[nf].name, fd, 11); fl[nf].name[11] = 0;
        for (char *c = fl[nf].name; *c; c++) *c = tolower((unsigned char) *c);
        fl[nf].type = toupper(fd[11]); fl[nf].len = fd[16]; fl[nf].dec = fd[17]; fl[nf].off = off;
        off += fd[16]; nf++;
    }
    buf_t q = {0}; bputs(&q, "CREATE TABLE \""); bputs(&q, table); bputs(&q, "\" (");
    buf_t ins = {0}; bputs(&ins, "INSERT INTO \""); bputs(&ins, table); bputs(&ins, "\" VALUES (");
    int ncols = 0;
    for (int k = 0; k < nf; k++) {
        char t[64], tp = fl[k].type;
        if (tp == '0') continue;                                 /* _NullFlags */
        if (tp == 'C') snprintf(t, sizeof t, "VARCHAR(%d)", fl[k].len);
        else if (tp == 'N' || tp == 'F') snprintf(t, sizeof t, "NUMERIC(%d,%d)", fl[k].len, fl[k].dec);
        else if (tp == 'Y') strcpy(t, "NUMERIC(19,4)");
        else if (tp == 'D') strcpy(t, "DATE");
        else if (tp == 'T') strcpy(t, "TIMESTAMP");
        else if (tp == 'L') strcpy(t, "BIT");
        else if (tp == 'I') strcpy(t, "INTEGER");
        else if (tp == 'B') strcpy(t, "DOUBLE");
        else strcpy(t, "TEXT");
        bputs(&q, ncols ? ", \"" : "\""); bputs(&q, fl[k].name); bputs(&q, "\" "); bputs(&q, t);
        bputs(&ins, ncols ? ",?" : "?"); ncols++;
    }
    bputs(&q, ")"); bputs(&ins, ")");
    sqlite3_exec(db, q.s, NULL, NULL, NULL);
    sqlite3_stmt *st = NULL;
    sqlite3_prepare_v2(db, ins.s, -1, &st, NULL);
    unsigned char *rec = malloc(rsize + 1);
    fseek(f, hsize, SEEK_SET);
    for (unsigned long r = 0; st && r < nrec && fread(rec, 1, rsize, f) == rsize; r++) {
        if (rec[0] == 0x1A) break;
        if (rec[0] == '*' && !keep_deleted) continue;
        int col = 0;
        for (int k = 0; k < nf; k++) {
            char tp = fl[k].type; const unsigned char *v = rec + fl[k].off; int n = fl[k].len;
            if (tp == '0') continue;
            col++;
            if (tp == 'C' || tp == 'N' || tp == 'F' || tp == 'D' || tp == 'L') {
                int a = 0, b = n;
                while (b > 0 && (v[b - 1] == ' ' || v[b - 1] == 0)) b--;
                if (tp != 'C') while (a < b && v[a] == ' ') a++;
                if (tp == 'C') {
                    buf_t t = {0}; bput(&t, "", 0);
                    for (int x = 0; x < b; x++) bputc(&t, v[x] < 128 ? v[x] : cp1250[v[x] - 128]);
                    sqlite3_bind_text(st, col, t.s, t.n, free);
                } else if (a == b) sqlite3_bind_null(st, col);
                else if (tp == 'D') {
                    char t[11]; snprintf(t, sizeof t, "%.4s-%.2s-%.2s", v + a, v + a + 4, v + a + 6);
                    sqlite3_bind_text(st, col, t, -1, SQLITE_TRANSIENT);
                } else if (tp == 'L') {
                    if (strchr("TtYy", v[a])) sqlite3_bind_int(st, col, 1);
                    else if (strchr("FfNn", v[a])) sqlite3_bind_int(st, col, 0);
                    else sqlite3_bind_null(st, col);
                } else {
                    char t[64]; snprintf(t, sizeof t, "%.*s", b - a, v + a);
                    if (fl[k].dec == 0 && !strchr(t, '.')) sqlite3_bind_int64(st, col, strtoll(t, NULL, 10));
                    else sqlite3_bind_double(st, col, strtod(t, NULL));
                }
            } else if (tp == 'I' && n == 4) sqlite3_bind_int(st, col, (int) (v[0] | v[1] << 8 | v[2] << 16 | (unsigned) v[3] << 24));
            else if ((tp == 'Y' || tp == 'B' || tp == 'T') && n == 8) {
                long long x = 0; double dv; memcpy(&x, v, 8); memcpy(&dv, v, 8);
                if (tp == 'Y') sqlite3_bind_double(st, col, x / 10000.0);
                else if (tp == 'B') sqlite3_bind_double(st, col, dv);
                else {
                    int jd = v[0] | v[1] << 8 | v[2] << 16 | v[3] << 24, ms = v[4] | v[5] << 8 | v[6] << 16 | v[7] << 24;
                    if (!jd) { sqlite3_bind_null(st, col); continue; }
                    time_t t = (time_t) (jd - 2440588) * 86400 + ms / 1000; struct tm tm; char o[32];
                    gmtime_r(&t, &tm); strftime(o, sizeof o, "%Y-%m-%d %H:%M:%S", &tm);
                    sqlite3_bind_text(st, col, o, -1, SQLITE_TRANSIENT);
                }
            } else sqlite3_bind_null(st, col);
        }
        sqlite3_step(st); sqlite3_reset(st);
    }
    sqlite3_finalize(st); free(rec); free(q.s); free(ins.s); fclose(f);
}

/* New temporary SQLite file holding every .DBF of `dir` as a table named by its file name. */
static char *build_fox_db(const char *dir, int keep_deleted)
{
    char *tmpl = strdup("/tmp/standin-fox-XXXXXX");
    int fd = mkstemp(tmpl); if (fd < 0) { free(tmpl); return NULL; }
    close(fd);
    sqlite3 *db;
    if (sqlite3_open(tmpl, &db) != SQLITE_OK) { sqlite3_close(db); return tmpl; }
    sqlite3_exec(db, "PRAGMA journal_mode=OFF; PRAGMA synchronous=OFF; BEGIN", NULL, NULL, NULL);
    DIR *d = opendir(dir); struct dirent *de;
    while (d && (de = readdir(d))) {
        size_t n = strlen(de->d_name);
        if (n < 5 || strcasecmp(de->d_name + n - 4, ".dbf")) continue;
        char *path = malloc(strlen(dir) + n + 2), *table = strndup(de->d_name, n - 4);
        sprintf(path, "%s/%s", dir, de->d_name);
        for (char *c = table; *c; c++) *c = tolower((unsigned char) *c);
        load_dbf(db, path, table, keep_deleted);
        free(path); free(table);
    }
    if (d) closedir(d);
    sqlite3_exec(db, "COMMIT", NULL, NULL, NULL);
    sqlite3_close(db);
    return tmpl;
}

/* ------------------------------------------------------------------- connect */
static char *conn_get(const char *cs, const char *key) /* value of key in "k=v;k={v};" */
{
    size_t kl = strlen(key); const char *p = cs;
    while (p && *p) {
        while (*p == ';' || *p == ' ') p++;
        const char *eq = strchr(p, '='); if (!eq) break;
        const char *k2 = eq; while (k2 > p && k2[-1] == ' ') k2--;
        const char *v = eq + 1, *end;
        if (*v == '{') { v++; end = strchr(v, '}'); if (!end) end = v + strlen(v); }
        else { end = strchr(v, ';'); if (!end) end = v + strlen(v); }
        if ((size_t) (k2 - p) == kl && !strncasecmp(p, key, kl)) return strndup(v, end - v);
        p = *end == '}' ? end + 1 : end;
        p = strchr(p, ';');
    }
    return NULL;
}

SQLRETURN SQLDriverConnect(SQLHDBC dbc, SQLHWND hwnd, SQLCHAR *in, SQLSMALLINT inlen, SQLCHAR *out,
                           SQLSMALLINT outmax, SQLSMALLINT *outlen, SQLUSMALLINT completion)
{
    char *cs = inlen == SQL_NTS || inlen < 0 ? strdup((char *) in) : strndup((char *) in, inlen);
    char *dbq = conn_get(cs, "Dbq"), *srcdb = conn_get(cs, "SourceDB"), *srctype = conn_get(cs, "SourceType");
    char *database = conn_get(cs, "Database"), *driver = conn_get(cs, "Driver");
    char *file = NULL, *fox = NULL; int dialect = D_NONE;
    if (dbq) { dialect = D_ACCESS; file = fix_path(dbq); }
    else if (srcdb || srctype) {
        dialect = D_FOX;
        char *del = conn_get(cs, "Deleted"), *dir = fix_path(srcdb ? srcdb : ".");
        fox = file = build_fox_db(dir, del && (!strcasecmp(del, "no") || !strcmp(del, "0")));
        free(del); free(dir);
    } else if (database && strcasestr(cs, "server=")) {
        dialect = D_TSQL;
        char dirbuf[1024] = "";
        const char *env = getenv("STANDIN_SQLSERVER_DIR");
        if (env && *env) snprintf(dirbuf, sizeof dirbuf, "%s", env);
        else if (driver) SQLGetPrivateProfileString(driver, "DataDir", "", dirbuf, sizeof dirbuf, "odbcinst.ini");
        if (!*dirbuf) strcpy(dirbuf, "/tmp");
        char *dir = fix_path(dirbuf);
        file = malloc(strlen(dir) + strlen(database) + 8);
        sprintf(file, "%s/%s.db", dir, database); free(dir);
    }
    SQLRETURN rc;
    if (dialect == D_NONE) rc = real_DriverConnect(dbc, hwnd, in, inlen, out, outmax, outlen, completion);
    else if (!file) rc = SQL_ERROR;
    else {
        buf_t ncs = {0}; bputs(&ncs, "Database="); bputs(&ncs, file); bputs(&ncs, ";Timeout=30000;");
        rc = real_DriverConnect(dbc, hwnd, (SQLCHAR *) ncs.s, SQL_NTS, out, outmax, outlen, SQL_DRIVER_NOPROMPT);
        free(ncs.s);
    }
    if (fox) unlink(fox);                  /* stays readable through the open connection */
    if (SQL_SUCCEEDED(rc)) set_dialect(dbc, dialect);
    if (getenv("STANDIN_ODBC_TRACE")) fprintf(stderr, "standin_odbc connect dialect %d file %s rc %d\n", dialect, file ? file : "-", rc);
    free(cs); free(dbq); free(srcdb); free(srctype); free(database); free(driver); free(file);
    return rc;
}
