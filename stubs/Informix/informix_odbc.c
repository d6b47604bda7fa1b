/*
 * Stand-in for the IBM Informix ODBC driver ("IBM INFORMIX ODBC DRIVER"), used to run CUEImport
 * against the PostgreSQL stand-in of the directory database (UnityDirDb.sql).
 * Written from the program's calls (src/frmRemoteLogin.vb, src/modDBFunctions.vb, ...), not from
 * the vendor's driver.
 *
 * This shared library is linked against PostgreSQL's psqlODBC (psqlodbcw.so, with an rpath to
 * its folder), so unixODBC resolves every ODBC entry point it does not define to psqlODBC.
 * It defines only these (Mono calls the W entry points):
 *
 *   SQLDriverConnectW
 *       Translates the Informix connection string: Host -> Servername, Service -> Port;
 *       Database, UID, PWD pass; Server, Protocol, DB_LOCALE, CLIENT_LOCALE, Driver are dropped;
 *       any other key passes unchanged; ByteaAsLongVarBinary=1 is added (bytea <-> binary).
 *       A failed connect is classified from psqlODBC's diagnostics and the connection's
 *       diagnostic records then report Informix native error codes:
 *         -908    server can't be reached (connection refused, unknown host, timeout ...)
 *         -27001  login refused (password authentication failed)
 *         -329    database not found
 *       (the message text stays psqlODBC's, prefixed with the Informix code).
 *   SQLGetDiagRecW / SQLGetDiagFieldW
 *       Pass through, but substitute the native error (and message prefix) above for a
 *       connection whose connect failed. psqlODBC exports no SQLError/SQLErrorW, so unixODBC
 *       (and Mono's OdbcException, via the driver manager) always come through these.
 *   SQLFreeHandle
 *       Forgets that substitution when the connection handle is freed.
 *   SQLExecDirectW / SQLPrepareW
 *       Rewrite  execute procedure NAME ( p1=v1, p2=v2, ... )
 *       to       SELECT * FROM NAME(p1 => v1, p2 => v2, ...)
 *       with ?::lvarchar -> ?::text and ::datetime year to fraction[(n)] -> ::timestamp in the
 *       values. Every other statement passes unchanged.
 *
 * INFORMIX_STUB_TRACE=1 in the environment logs rewritten statements, connect results and
 * diagnostic calls to stderr.
 *
 * Build (setup.sh does this):
 *   gcc -shared -fPIC -o libinformix_odbc_stub.so informix_odbc.c \
 *       -DPSQLODBC_PATH='"/usr/lib/<arch>/odbc/psqlodbcw.so"' \
 *       -L<psqlodbc dir> -l:psqlodbcw.so -Wl,-rpath,<psqlodbc dir> -ldl -lpthread
 */
#define _GNU_SOURCE
#include <ctype.h>
#include <dlfcn.h>
#include <pthread.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sql.h>
#include <sqlext.h>
#include <sqlucode.h>

#ifndef PSQLODBC_PATH
#define PSQLODBC_PATH "psqlodbcw.so"
#endif

/* Mono marshals ODBC wide strings as UTF-16; unixODBC must agree. */
_Static_assert(sizeof(SQLWCHAR) == 2, "unixODBC SQLWCHAR must be 2 bytes (UTF-16)");

#define EXPORT __attribute__((visibility("default")))

/* ------------------------------------------------------------------ real psqlODBC functions */

typedef SQLRETURN (*pDriverConnectW)(SQLHDBC, SQLHWND, SQLWCHAR *, SQLSMALLINT, SQLWCHAR *,
                                     SQLSMALLINT, SQLSMALLINT *, SQLUSMALLINT);
typedef SQLRETURN (*pGetDiagRecW)(SQLSMALLINT, SQLHANDLE, SQLSMALLINT, SQLWCHAR *, SQLINTEGER *,
                                  SQLWCHAR *, SQLSMALLINT, SQLSMALLINT *);
typedef SQLRETURN (*pGetDiagRecA)(SQLSMALLINT, SQLHANDLE, SQLSMALLINT, SQLCHAR *, SQLINTEGER *,
                                  SQLCHAR *, SQLSMALLINT, SQLSMALLINT *);
typedef SQLRETURN (*pGetDiagField)(SQLSMALLINT, SQLHANDLE, SQLSMALLINT, SQLSMALLINT, SQLPOINTER,
                                   SQLSMALLINT, SQLSMALLINT *);
typedef SQLRETURN (*pFreeHandle)(SQLSMALLINT, SQLHANDLE);
typedef SQLRETURN (*pStmtW)(SQLHSTMT, SQLWCHAR *, SQLINTEGER);

static struct {
    pDriverConnectW DriverConnectW;
    pGetDiagRecW GetDiagRecW;
    pGetDiagRecA GetDiagRec;
    pGetDiagField GetDiagFieldW;
    pFreeHandle FreeHandle;
    pStmtW ExecDirectW, PrepareW;
} real;

static pthread_once_t real_once = PTHREAD_ONCE_INIT;

static void load_real(void)
{
    /* Already loaded as our DT_NEEDED dependency; dlopen just returns its handle, and dlsym on
     * that handle finds psqlODBC's own definitions, not ours. */
    void *h = dlopen(PSQLODBC_PATH, RTLD_NOW | RTLD_LOCAL);
    if (!h)
        h = dlopen("psqlodbcw.so", RTLD_NOW | RTLD_LOCAL);
    if (!h) {
        fprintf(stderr, "informix_odbc stand-in: cannot load psqlODBC: %s\n", dlerror());
        return;
    }
#define LOAD(field, name) real.field = (void *)dlsym(h, name)
    LOAD(DriverConnectW, "SQLDriverConnectW");
    LOAD(GetDiagRecW, "SQLGetDiagRecW");
    LOAD(GetDiagRec, "SQLGetDiagRec");
    LOAD(GetDiagFieldW, "SQLGetDiagFieldW");
    LOAD(FreeHandle, "SQLFreeHandle");
    LOAD(ExecDirectW, "SQLExecDirectW");
    LOAD(PrepareW, "SQLPrepareW");
#undef LOAD
}

#define REAL(f) (pthread_once(&real_once, load_real), real.f)

/* INFORMIX_STUB_TRACE=1 in the environment logs rewritten statements and diag calls to stderr. */
static int tracing(void)
{
    static int t = -1;
    if (t < 0) t = getenv("INFORMIX_STUB_TRACE") != NULL;
    return t;
}
#define TRACE(...) do { if (tracing()) fprintf(stderr, "[informix stub] " __VA_ARGS__); } while (0)

/* ------------------------------------------------------------------ growable string */

typedef struct { char *p; size_t n, cap; } sbuf;

static void sb_addn(sbuf *b, const char *s, size_t n)
{
    if (b->n + n + 1 > b->cap) {
        size_t cap = b->cap ? b->cap : 128;
        while (cap < b->n + n + 1) cap *= 2;
        char *p = realloc(b->p, cap);
        if (!p) abort();
        b->p = p;
        b->cap = cap;
    }
    memcpy(b->p + b->n, s, n);
    b->n += n;
    b->p[b->n] = 0;
}
static void sb_add(sbuf *b, const char *s) { sb_addn(b, s, strlen(s)); }
static void sb_addc(sbuf *b, char c) { sb_addn(b, &c, 1); }
static char *sb_take(sbuf *b)
{
    if (!b->p) sb_addn(b, "", 0);
    return b->p;
}

/* ------------------------------------------------------------------ UTF-16 <-> UTF-8 */

static size_t wlen(const SQLWCHAR *s)
{
    size_t n = 0;
    while (s[n]) n++;
    return n;
}

/* len: count of SQLWCHARs, or SQL_NTS */
static char *w_to_utf8(const SQLWCHAR *w, SQLINTEGER len)
{
    sbuf b = {0};
    if (!w) return sb_take(&b);
    size_t n = (len == SQL_NTS || len < 0) ? wlen(w) : (size_t)len;
    for (size_t i = 0; i < n; i++) {
        unsigned long c = w[i];
        if (c >= 0xD800 && c <= 0xDBFF && i + 1 < n && w[i + 1] >= 0xDC00 && w[i + 1] <= 0xDFFF) {
            c = 0x10000 + ((c - 0xD800) << 10) + (w[i + 1] - 0xDC00);
            i++;
        }
        char o[4];
        if (c < 0x80) { o[0] = (char)c; sb_addn(&b, o, 1); }
        else if (c < 0x800) {
            o[0] = (char)(0xC0 | (c >> 6)); o[1] = (char)(0x80 | (c & 0x3F)); sb_addn(&b, o, 2);
        } else if (c < 0x10000) {
            o[0] = (char)(0xE0 | (c >> 12)); o[1] = (char)(0x80 | ((c >> 6) & 0x3F));
            o[2] = (char)(0x80 | (c & 0x3F)); sb_addn(&b, o, 3);
        } else {
            o[0] = (char)(0xF0 | (c >> 18)); o[1] = (char)(0x80 | ((c >> 12) & 0x3F));
            o[2] = (char)(0x80 | ((c >> 6) & 0x3F)); o[3] = (char)(0x80 | (c & 0x3F));
            sb_addn(&b, o, 4);
        }
    }
    return sb_take(&b);
}

/* Returns a NUL-terminated UTF-16 copy; *outlen gets its length in SQLWCHARs. */
static SQLWCHAR *utf8_to_w(const char *s, size_t *outlen)
{
    size_t n = strlen(s), k = 0;
    SQLWCHAR *w = malloc((n + 1) * sizeof(SQLWCHAR) * 2);
    if (!w) abort();
    const unsigned char *p = (const unsigned char *)s;
    while (*p) {
        unsigned long c;
        int extra;
        if (*p < 0x80) { c = *p; extra = 0; }
        else if ((*p & 0xE0) == 0xC0) { c = *p & 0x1F; extra = 1; }
        else if ((*p & 0xF0) == 0xE0) { c = *p & 0x0F; extra = 2; }
        else if ((*p & 0xF8) == 0xF0) { c = *p & 0x07; extra = 3; }
        else { c = 0xFFFD; extra = 0; }
        p++;
        for (int i = 0; i < extra; i++) {
            if ((*p & 0xC0) != 0x80) { c = 0xFFFD; break; }
            c = (c << 6) | (*p & 0x3F);
            p++;
        }
        if (c >= 0x10000) {
            c -= 0x10000;
            w[k++] = (SQLWCHAR)(0xD800 + (c >> 10));
            w[k++] = (SQLWCHAR)(0xDC00 + (c & 0x3FF));
        } else {
            w[k++] = (SQLWCHAR)c;
        }
    }
    w[k] = 0;
    if (outlen) *outlen = k;
    return w;
}

/* ------------------------------------------------------------------ connection string */

static void trim(const char **s, const char **e)
{
    while (*s < *e && isspace((unsigned char)**s)) (*s)++;
    while (*e > *s && isspace((unsigned char)(*e)[-1])) (*e)--;
}

static int key_is(const char *k, size_t kn, const char *name)
{
    return strlen(name) == kn && strncasecmp(k, name, kn) == 0;
}

static void add_pair(sbuf *out, const char *key, const char *v, size_t vn)
{
    sb_add(out, key);
    sb_addc(out, '=');
    int brace = 0;
    for (size_t i = 0; i < vn; i++)
        if (v[i] == ';' || v[i] == '{' || v[i] == '}') brace = 1;
    if (vn && (isspace((unsigned char)v[0]) || isspace((unsigned char)v[vn - 1]))) brace = 1;
    if (brace) {
        sb_addc(out, '{');
        for (size_t i = 0; i < vn; i++) {
            if (v[i] == '}') sb_addc(out, '}');
            sb_addc(out, v[i]);
        }
        sb_addc(out, '}');
    } else {
        sb_addn(out, v, vn);
    }
    sb_addc(out, ';');
}

/* Informix -> psqlODBC connection string. */
static char *translate_connstr(const char *in)
{
    sbuf out = {0};
    int have_bytea = 0;
    const char *p = in;
    while (*p) {
        const char *ks = p;
        while (*p && *p != '=' && *p != ';') p++;
        const char *ke = p;
        trim(&ks, &ke);
        if (*p != '=') { /* key without value: drop */
            if (*p == ';') p++;
            continue;
        }
        p++; /* '=' */
        while (*p == ' ' || *p == '\t') p++;
        sbuf val = {0};
        if (*p == '{') {
            p++;
            while (*p) {
                if (*p == '}') {
                    if (p[1] == '}') { sb_addc(&val, '}'); p += 2; continue; }
                    p++;
                    break;
                }
                sb_addc(&val, *p++);
            }
            while (*p && *p != ';') p++;
        } else {
            const char *vs = p;
            while (*p && *p != ';') p++;
            const char *ve = p;
            trim(&vs, &ve);
            sb_addn(&val, vs, (size_t)(ve - vs));
        }
        if (*p == ';') p++;
        char *v = sb_take(&val);
        size_t kn = (size_t)(ke - ks), vn = val.n;

        if (kn == 0) { /* nothing */ }
        else if (key_is(ks, kn, "Host")) add_pair(&out, "Servername", v, vn);
        else if (key_is(ks, kn, "Service")) add_pair(&out, "Port", v, vn);
        else if (key_is(ks, kn, "Database") || key_is(ks, kn, "DB"))
            add_pair(&out, "Database", v, vn);
        else if (key_is(ks, kn, "UID")) add_pair(&out, "UID", v, vn);
        else if (key_is(ks, kn, "PWD")) add_pair(&out, "PWD", v, vn);
        else if (key_is(ks, kn, "Server") || key_is(ks, kn, "Protocol") ||
                 key_is(ks, kn, "DB_LOCALE") || key_is(ks, kn, "CLIENT_LOCALE") ||
                 key_is(ks, kn, "Driver")) { /* Informix-only: drop */ }
        else {
            if (key_is(ks, kn, "ByteaAsLongVarBinary")) have_bytea = 1;
            char *k = strndup(ks, kn);
            add_pair(&out, k, v, vn);
            free(k);
        }
        free(v);
    }
    if (!have_bytea) sb_add(&out, "ByteaAsLongVarBinary=1;");
    return sb_take(&out);
}

/* ------------------------------------------------------------------ failed-connect natives */

#define MAX_OVERRIDES 256
static struct { SQLHANDLE h; SQLINTEGER native; } overrides[MAX_OVERRIDES];
static pthread_mutex_t ov_lock = PTHREAD_MUTEX_INITIALIZER;

static void ov_set(SQLHANDLE h, SQLINTEGER native)
{
    pthread_mutex_lock(&ov_lock);
    int free_slot = -1, i;
    for (i = 0; i < MAX_OVERRIDES; i++) {
        if (overrides[i].h == h) break;
        if (!overrides[i].h && free_slot < 0) free_slot = i;
    }
    if (i == MAX_OVERRIDES) i = free_slot >= 0 ? free_slot : 0;
    overrides[i].h = h;
    overrides[i].native = native;
    pthread_mutex_unlock(&ov_lock);
}

static void ov_clear(SQLHANDLE h)
{
    pthread_mutex_lock(&ov_lock);
    for (int i = 0; i < MAX_OVERRIDES; i++)
        if (overrides[i].h == h) overrides[i].h = NULL;
    pthread_mutex_unlock(&ov_lock);
}

static int ov_get(SQLSMALLINT type, SQLHANDLE h, SQLINTEGER *native)
{
    if (type != SQL_HANDLE_DBC || !h) return 0;
    int found = 0;
    pthread_mutex_lock(&ov_lock);
    for (int i = 0; i < MAX_OVERRIDES; i++)
        if (overrides[i].h == h) { *native = overrides[i].native; found = 1; break; }
    pthread_mutex_unlock(&ov_lock);
    return found;
}

static int contains_ci(const char *hay, const char *needle)
{
    return strcasestr(hay, needle) != NULL;
}

/* Look at psqlODBC's diagnostics of a failed connect and pick the Informix native code. */
static void classify_connect_failure(SQLHDBC hdbc)
{
    if (!REAL(GetDiagRec)) return;
    SQLINTEGER code = 0;
    for (SQLSMALLINT rec = 1; rec <= 8 && !code; rec++) {
        SQLCHAR state[6] = {0}, msg[2048] = {0};
        SQLINTEGER native = 0;
        SQLSMALLINT len = 0;
        SQLRETURN r = real.GetDiagRec(SQL_HANDLE_DBC, hdbc, rec, state, &native, msg,
                                      (SQLSMALLINT)sizeof msg, &len);
        if (!SQL_SUCCEEDED(r)) break;
        const char *m = (const char *)msg;
        if (contains_ci(m, "password authentication failed") ||
            contains_ci(m, "authentication failed") ||
            contains_ci(m, "no password supplied") ||
            contains_ci(m, "password is required") ||
            (contains_ci(m, "role \"") && contains_ci(m, "does not exist")) ||
            contains_ci(m, "no pg_hba.conf entry") ||
            strncmp((const char *)state, "28", 2) == 0)
            code = -27001;
        else if (contains_ci(m, "database \"") && contains_ci(m, "does not exist"))
            code = -329;
        else if (contains_ci(m, "could not connect") || contains_ci(m, "connection refused") ||
                 contains_ci(m, "could not translate host name") ||
                 contains_ci(m, "name or service not known") ||
                 contains_ci(m, "timeout expired") || contains_ci(m, "timed out") ||
                 contains_ci(m, "no route to host") || contains_ci(m, "network is unreachable") ||
                 contains_ci(m, "server closed the connection") ||
                 contains_ci(m, "invalid port number") ||
                 strncmp((const char *)state, "08", 2) == 0)
            code = -908;
    }
    if (!code) code = -908; /* connect failed for an unknown reason: treat as not reachable */
    ov_set(hdbc, code);
}

static const char *code_text(SQLINTEGER native)
{
    switch (native) {
    case -908: return "[Informix stand-in] -908: Attempt to connect to database server failed. ";
    case -27001: return "[Informix stand-in] -27001: Login refused (user name or password). ";
    case -329: return "[Informix stand-in] -329: Database not found or no system permission. ";
    default: return "";
    }
}

/* Put prefix + original message into the wide buffer, as a driver would; max is in SQLWCHARs. */
static void rewrite_msg_w(SQLINTEGER native, SQLWCHAR *msg, SQLSMALLINT max, SQLSMALLINT *len,
                          SQLRETURN *ret)
{
    const char *pre = code_text(native);
    if (!*pre) return;
    size_t plen = strlen(pre); /* ASCII */
    if (!msg || max <= 0) {
        if (len) *len = (SQLSMALLINT)(*len + plen);
        return;
    }
    size_t olen = wlen(msg);
    size_t total = plen + olen;
    SQLWCHAR *tmp = malloc((total + 1) * sizeof(SQLWCHAR));
    if (!tmp) return;
    for (size_t i = 0; i < plen; i++) tmp[i] = (SQLWCHAR)(unsigned char)pre[i];
    memcpy(tmp + plen, msg, (olen + 1) * sizeof(SQLWCHAR));
    size_t cp = total < (size_t)(max - 1) ? total : (size_t)(max - 1);
    memcpy(msg, tmp, cp * sizeof(SQLWCHAR));
    msg[cp] = 0;
    if (len) *len = (SQLSMALLINT)total;
    if (total > cp && *ret == SQL_SUCCESS) *ret = SQL_SUCCESS_WITH_INFO;
    free(tmp);
}

EXPORT SQLRETURN SQL_API SQLDriverConnectW(SQLHDBC hdbc, SQLHWND hwnd, SQLWCHAR *in,
                                           SQLSMALLINT inlen, SQLWCHAR *out, SQLSMALLINT outmax,
                                           SQLSMALLINT *outlen, SQLUSMALLINT completion)
{
    if (!REAL(DriverConnectW)) return SQL_ERROR;
    ov_clear(hdbc);
    char *u8 = w_to_utf8(in, inlen);
    char *pg = translate_connstr(u8);
    SQLWCHAR *w = utf8_to_w(pg, NULL);
    SQLRETURN r = real.DriverConnectW(hdbc, hwnd, w, SQL_NTS, out, outmax, outlen, completion);
    TRACE("SQLDriverConnectW -> %d\n", r);
    if (!SQL_SUCCEEDED(r) && r != SQL_NO_DATA) classify_connect_failure(hdbc);
    free(w);
    free(pg);
    free(u8);
    return r;
}

EXPORT SQLRETURN SQL_API SQLGetDiagRecW(SQLSMALLINT type, SQLHANDLE h, SQLSMALLINT rec,
                                        SQLWCHAR *state, SQLINTEGER *native, SQLWCHAR *msg,
                                        SQLSMALLINT max, SQLSMALLINT *len)
{
    if (!REAL(GetDiagRecW)) return SQL_ERROR;
    SQLRETURN r = real.GetDiagRecW(type, h, rec, state, native, msg, max, len);
    SQLINTEGER code;
    if (SQL_SUCCEEDED(r) && ov_get(type, h, &code)) {
        if (native) *native = code;
        rewrite_msg_w(code, msg, max, len, &r);
    }
    TRACE("SQLGetDiagRecW(type=%d, rec=%d) -> %d, native=%d\n", type, rec, r, native ? (int)*native : 0);
    return r;
}

static void diagfield_fix(SQLSMALLINT type, SQLHANDLE h, SQLSMALLINT rec, SQLSMALLINT id,
                          SQLPOINTER info, SQLRETURN r)
{
    SQLINTEGER code;
    if (SQL_SUCCEEDED(r) && rec > 0 && id == SQL_DIAG_NATIVE && info && ov_get(type, h, &code))
        *(SQLINTEGER *)info = code;
}

EXPORT SQLRETURN SQL_API SQLGetDiagFieldW(SQLSMALLINT type, SQLHANDLE h, SQLSMALLINT rec,
                                          SQLSMALLINT id, SQLPOINTER info, SQLSMALLINT max,
                                          SQLSMALLINT *len)
{
    if (!REAL(GetDiagFieldW)) return SQL_ERROR;
    SQLRETURN r = real.GetDiagFieldW(type, h, rec, id, info, max, len);
    diagfield_fix(type, h, rec, id, info, r);
    TRACE("SQLGetDiagFieldW(type=%d, rec=%d, id=%d) -> %d\n", type, rec, id, r);
    return r;
}

EXPORT SQLRETURN SQL_API SQLFreeHandle(SQLSMALLINT type, SQLHANDLE h)
{
    if (!REAL(FreeHandle)) return SQL_ERROR;
    if (type == SQL_HANDLE_DBC) ov_clear(h);
    return real.FreeHandle(type, h);
}

/* ------------------------------------------------------------------ execute procedure */

static int is_ident_start(char c) { return isalpha((unsigned char)c) || c == '_'; }
static int is_ident_char(char c) { return isalnum((unsigned char)c) || c == '_' || c == '$'; }

/* Skip a quoted literal starting at s (s[0] is the quote); returns pointer after it. */
static const char *skip_quoted(const char *s)
{
    char q = *s++;
    while (*s) {
        if (*s == q) {
            if (s[1] == q) { s += 2; continue; }
            return s + 1;
        }
        s++;
    }
    return s;
}

static int word_at(const char *s, const char *w)
{
    size_t n = strlen(w);
    return strncasecmp(s, w, n) == 0 && !is_ident_char(s[n]);
}

/* Copy an argument value, rewriting Informix casts outside quoted literals. */
static void rewrite_value(sbuf *out, const char *s, const char *e)
{
    while (s < e) {
        if (*s == '\'' || *s == '"') {
            const char *q = skip_quoted(s);
            if (q > e) q = e;
            sb_addn(out, s, (size_t)(q - s));
            s = q;
            continue;
        }
        if (s[0] == ':' && s + 1 < e && s[1] == ':') {
            const char *t = s + 2;
            while (t < e && isspace((unsigned char)*t)) t++;
            if (word_at(t, "lvarchar")) {
                sb_add(out, "::text");
                s = t + 8;
                if (s < e && *s == '(') { /* lvarchar(n) */
                    while (s < e && *s != ')') s++;
                    if (s < e) s++;
                }
                continue;
            }
            if (word_at(t, "datetime")) {
                /* ::datetime [FIRST to LAST[(n)]] */
                const char *u = t + 8;
                const char *save = u;
                while (u < e && isspace((unsigned char)*u)) u++;
                if (u < e && is_ident_start(*u) && !word_at(u, "to")) {
                    const char *first_end = u;
                    while (first_end < e && is_ident_char(*first_end)) first_end++;
                    const char *v = first_end;
                    while (v < e && isspace((unsigned char)*v)) v++;
                    if (word_at(v, "to")) {
                        v += 2;
                        while (v < e && isspace((unsigned char)*v)) v++;
                        while (v < e && is_ident_char(*v)) v++;
                        const char *x = v;
                        while (x < e && isspace((unsigned char)*x)) x++;
                        if (x < e && *x == '(') {
                            while (x < e && *x != ')') x++;
                            if (x < e) v = x + 1;
                        }
                        save = v;
                    }
                }
                sb_add(out, "::timestamp");
                s = save;
                continue;
            }
        }
        sb_addc(out, *s++);
    }
}

/* Returns a new string if sql is "execute procedure NAME (...)", else NULL. */
static char *translate_sql(const char *sql)
{
    const char *p = sql;
    while (isspace((unsigned char)*p)) p++;
    if (!word_at(p, "execute")) return NULL;
    p += 7;
    if (!isspace((unsigned char)*p)) return NULL;
    while (isspace((unsigned char)*p)) p++;
    if (!word_at(p, "procedure")) return NULL;
    p += 9;
    while (isspace((unsigned char)*p)) p++;
    if (!is_ident_start(*p)) return NULL;
    const char *name = p;
    while (is_ident_char(*p) || (*p == '.' && is_ident_start(p[1]))) p++;
    const char *name_end = p;
    while (isspace((unsigned char)*p)) p++;

    sbuf out = {0};
    sb_add(&out, "SELECT * FROM ");
    sb_addn(&out, name, (size_t)(name_end - name));
    sb_addc(&out, '(');

    if (*p == '(') {
        p++;
        int depth = 0, nargs = 0;
        const char *arg = p;
        for (;;) {
            if (!*p) { free(out.p); return NULL; } /* unbalanced */
            if (*p == '\'' || *p == '"') { p = skip_quoted(p); continue; }
            if (*p == '(') { depth++; p++; continue; }
            if ((*p == ',' || *p == ')') && depth == 0) {
                const char *as = arg, *ae = p;
                trim(&as, &ae);
                if (as < ae) {
                    if (nargs++) sb_add(&out, ", ");
                    /* name = value ? */
                    const char *q = as;
                    if (is_ident_start(*q)) {
                        while (q < ae && is_ident_char(*q)) q++;
                        const char *ne = q;
                        while (q < ae && isspace((unsigned char)*q)) q++;
                        if (q < ae && *q == '=' && (q + 1 >= ae || q[1] != '>')) {
                            sb_addn(&out, as, (size_t)(ne - as));
                            sb_add(&out, " => ");
                            q++;
                            while (q < ae && isspace((unsigned char)*q)) q++;
                            rewrite_value(&out, q, ae);
                            goto next;
                        }
                    }
                    rewrite_value(&out, as, ae); /* positional argument */
                }
            next:
                if (*p == ')') { p++; break; }
                p++;
                arg = p;
                continue;
            }
            if (*p == ')') depth--;
            p++;
        }
    }
    while (isspace((unsigned char)*p) || *p == ';') p++;
    if (*p) { free(out.p); return NULL; } /* trailing text we don't understand: leave alone */
    sb_addc(&out, ')');
    return sb_take(&out);
}

static SQLRETURN stmt_w(const char *api, pStmtW fn, SQLHSTMT h, SQLWCHAR *text, SQLINTEGER len)
{
    if (!fn) return SQL_ERROR;
    if (!text) return fn(h, text, len);
    char *u8 = w_to_utf8(text, len);
    char *t = translate_sql(u8);
    SQLRETURN r;
    if (t) {
        TRACE("%s: %s\n  -> %s\n", api, u8, t);
        SQLWCHAR *w = utf8_to_w(t, NULL);
        r = fn(h, w, SQL_NTS);
        free(w);
        free(t);
    } else {
        r = fn(h, text, len);
    }
    free(u8);
    return r;
}

EXPORT SQLRETURN SQL_API SQLExecDirectW(SQLHSTMT h, SQLWCHAR *text, SQLINTEGER len)
{
    return stmt_w("SQLExecDirectW", REAL(ExecDirectW), h, text, len);
}

EXPORT SQLRETURN SQL_API SQLPrepareW(SQLHSTMT h, SQLWCHAR *text, SQLINTEGER len)
{
    return stmt_w("SQLPrepareW", REAL(PrepareW), h, text, len);
}
