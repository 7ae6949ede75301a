/*
 * Stand-in for the Windows system DLLs kernel32, user32, mpr and shell32, for runs under Mono on
 * Linux. src/App.config maps those library names to libwin32stub.so (built from this file by the
 * BuildWin32Stub target of src/SiemensAutomationSetupRaSetup.vbproj). Only the entry points that
 * the program's Declare/DllImport lines call are here, under the names Mono binds: Declare Auto
 * binds the ...A entry, and Mono passes every string as UTF-8.
 *
 * Paths: "C:" is the one drive and stands for "/"; backslashes become slashes. Other drive
 * letters do not exist here. Windows and network shares don't exist here either: the window
 * functions find no window, WNetGetConnectionA reports no connection, FindExecutableA finds no
 * associated program. The tree view messages keep the item states the program sets.
 */
#define _GNU_SOURCE
#include <ctype.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/stat.h>
#include <unistd.h>

/* ---- paths ---------------------------------------------------------------------------------- */

/* Windows path -> Linux path. Returns 0 for a drive other than C:. */
static int unix_path(const char *in, char *out, size_t n)
{
    size_t i = 0;
    if (isalpha((unsigned char)in[0]) && in[1] == ':') {
        if (toupper((unsigned char)in[0]) != 'C')
            return 0;
        in += 2;
        if (*in != '\\' && *in != '/')
            out[i++] = '/';
    }
    for (; *in && i + 1 < n; in++)
        out[i++] = (*in == '\\') ? '/' : *in;
    out[i] = 0;
    return 1;
}

/* ---- INI files: GetPrivateProfileStringA ---------------------------------------------------- */

static const unsigned short cp1252[32] = {
    0x20AC, 0x81, 0x201A, 0x192, 0x201E, 0x2026, 0x2020, 0x2021, 0x2C6, 0x2030, 0x160, 0x2039,
    0x152, 0x8D, 0x17D, 0x8F, 0x90, 0x2018, 0x2019, 0x201C, 0x201D, 0x2022, 0x2013, 0x2014,
    0x2DC, 0x2122, 0x161, 0x203A, 0x153, 0x9D, 0x17E, 0x178};

static size_t put_utf8(char *o, unsigned c)
{
    if (c < 0x80) { o[0] = (char)c; return 1; }
    if (c < 0x800) { o[0] = (char)(0xC0 | c >> 6); o[1] = (char)(0x80 | (c & 0x3F)); return 2; }
    if (c < 0x10000) {
        o[0] = (char)(0xE0 | c >> 12); o[1] = (char)(0x80 | ((c >> 6) & 0x3F));
        o[2] = (char)(0x80 | (c & 0x3F)); return 3;
    }
    o[0] = (char)(0xF0 | c >> 18); o[1] = (char)(0x80 | ((c >> 12) & 0x3F));
    o[2] = (char)(0x80 | ((c >> 6) & 0x3F)); o[3] = (char)(0x80 | (c & 0x3F)); return 4;
}

static int valid_utf8(const unsigned char *s, size_t n)
{
    size_t i = 0;
    while (i < n) {
        unsigned char c = s[i++];
        int k = c < 0x80 ? 0 : (c & 0xE0) == 0xC0 ? 1 : (c & 0xF0) == 0xE0 ? 2 : (c & 0xF8) == 0xF0 ? 3 : -1;
        if (k < 0)
            return 0;
        for (; k > 0; k--, i++)
            if (i >= n || (s[i] & 0xC0) != 0x80)
                return 0;
    }
    return 1;
}

/* Whole file as NUL-terminated UTF-8: UTF-16LE with BOM, UTF-8, else ANSI (Windows-1252). */
static char *load_ini(const char *winpath)
{
    char path[4096];
    FILE *f;
    unsigned char *raw;
    char *txt, *o;
    long n, i;

    if (!winpath || !unix_path(winpath, path, sizeof path) || !(f = fopen(path, "rb")))
        return NULL;
    fseek(f, 0, SEEK_END);
    n = ftell(f);
    fseek(f, 0, SEEK_SET);
    raw = malloc(n + 1);
    if (!raw || fread(raw, 1, n, f) != (size_t)n) { fclose(f); free(raw); return NULL; }
    fclose(f);
    txt = o = malloc(n * 3 + 4);
    if (!txt) { free(raw); return NULL; }
    if (n >= 2 && raw[0] == 0xFF && raw[1] == 0xFE) {
        for (i = 2; i + 1 < n; i += 2) {
            unsigned c = raw[i] | raw[i + 1] << 8;
            if (c >= 0xD800 && c < 0xDC00 && i + 3 < n) {
                unsigned d = raw[i + 2] | raw[i + 3] << 8;
                if (d >= 0xDC00 && d < 0xE000) { c = 0x10000 + ((c - 0xD800) << 10) + (d - 0xDC00); i += 2; }
            }
            o += put_utf8(o, c);
        }
    } else if (valid_utf8(raw, n)) {
        i = (n >= 3 && raw[0] == 0xEF && raw[1] == 0xBB && raw[2] == 0xBF) ? 3 : 0;
        memcpy(o, raw + i, n - i);
        o += n - i;
    } else {
        for (i = 0; i < n; i++)
            o += put_utf8(o, raw[i] >= 0x80 && raw[i] < 0xA0 ? cp1252[raw[i] - 0x80] : raw[i]);
    }
    *o = 0;
    free(raw);
    return txt;
}

static char *trim(char *s, char *e)
{
    while (s < e && (*s == ' ' || *s == '\t')) s++;
    while (e > s && (e[-1] == ' ' || e[-1] == '\t' || e[-1] == '\r')) e--;
    *e = 0;
    return s;
}

/* Copies at most size-1 bytes, not cutting a UTF-8 character; returns the bytes copied. */
static unsigned copy_out(char *dst, unsigned size, const char *src)
{
    size_t n = strlen(src);
    if (!dst || size == 0)
        return 0;
    if (n > size - 1) {
        n = size - 1;
        while (n > 0 && ((unsigned char)src[n] & 0xC0) == 0x80) n--;
    }
    memcpy(dst, src, n);
    dst[n] = 0;
    return (unsigned)n;
}

/* Section and key are matched without case; the first match wins. A value in matching quotes
 * loses them. Absent file, section or key: lpDefault without trailing blanks. */
unsigned GetPrivateProfileStringA(const char *app, const char *key, const char *def, char *ret,
                                  unsigned size, const char *file)
{
    char *txt = load_ini(file), *line, *next, *found = NULL;
    int in_section = 0;
    unsigned n;

    for (line = txt; line && *line && !found; line = next) {
        char *eol = strchr(line, '\n'), *s, *eq;
        next = eol ? eol + 1 : line + strlen(line);
        s = trim(line, eol ? eol : next);
        if (*s == '[') {
            char *close = strchr(s, ']');
            in_section = close && app && strcasecmp(trim(s + 1, close), app) == 0;
        } else if (in_section && *s && *s != ';' && key) {
            char *val = (char *)"";
            if ((eq = strchr(s, '=')) != NULL)
                val = trim(eq + 1, eq + 1 + strlen(eq + 1));
            if (strcasecmp(eq ? trim(s, eq) : s, key) == 0) {
                size_t l = strlen(val);
                if (l >= 2 && (val[0] == '"' || val[0] == '\'') && val[l - 1] == val[0]) {
                    val[l - 1] = 0;
                    val++;
                }
                found = val;
            }
        }
    }
    if (found) {
        n = copy_out(ret, size, found);
    } else {
        char d[1024];
        size_t l;
        snprintf(d, sizeof d, "%s", def ? def : "");
        for (l = strlen(d); l > 0 && d[l - 1] == ' '; l--) d[l - 1] = 0;
        n = copy_out(ret, size, d);
    }
    free(txt);
    return n;
}

/* ---- process -------------------------------------------------------------------------------- */

void ExitProcess(unsigned code)
{
    fflush(NULL);
    _exit((int)code);
}

static unsigned error_mode;

unsigned SetErrorMode(unsigned mode)
{
    unsigned old = error_mode;
    error_mode = mode;
    return old;
}

int SetEnvironmentVariableA(const char *name, const char *value)
{
    if (!name || !*name)
        return 0;
    return (value ? setenv(name, value, 1) : unsetenv(name)) == 0;
}

/* ---- locale of the process (LC_ALL, else LANG; C and POSIX are U.S. English) ----------------- */

static const struct lc {
    const char *lang, *country; /* country NULL: any */
    unsigned lcid;
    const char *iso639, *iso3166, *eng_language, *eng_country;
} locales[] = {
    {"en", NULL, 1033, "en", "US", "English", "United States"},
    {"de", NULL, 1031, "de", "DE", "German", "Germany"},
    {"fr", NULL, 1036, "fr", "FR", "French", "France"},
    {"es", NULL, 3082, "es", "ES", "Spanish", "Spain"},
    {"it", NULL, 1040, "it", "IT", "Italian", "Italy"},
    {"ja", NULL, 1041, "ja", "JP", "Japanese", "Japan"},
    {"zh", "TW", 1028, "zh", "TW", "Chinese", "Taiwan"},
    {"zh", NULL, 2052, "zh", "CN", "Chinese", "China"},
    {"ko", NULL, 1042, "ko", "KR", "Korean", "Korea"},
};

#define LOCALE_CUSTOM_UNSPECIFIED 0x1000

static unsigned process_lcid(void)
{
    const char *l = getenv("LC_ALL");
    char lang[16] = "", country[16] = "";
    size_t i;

    if (!l || !*l) l = getenv("LANG");
    if (!l || !*l || (l[0] == 'C' && (l[1] == 0 || l[1] == '.')) || strcmp(l, "POSIX") == 0)
        return 1033;
    sscanf(l, "%15[A-Za-z]_%15[A-Za-z]", lang, country);
    for (i = 0; i < sizeof locales / sizeof *locales; i++)
        if (strcasecmp(lang, locales[i].lang) == 0 &&
            (!locales[i].country || strcasecmp(country, locales[i].country) == 0))
            return locales[i].lcid;
    return LOCALE_CUSTOM_UNSPECIFIED;
}

unsigned short GetSystemDefaultLangID(void) { return (unsigned short)process_lcid(); }
unsigned GetSystemDefaultLCID(void) { return process_lcid(); }
unsigned GetUserDefaultLCID(void) { return process_lcid(); }
unsigned short GetSystemDefaultUILanguage(void) { return (unsigned short)process_lcid(); }

#define LOCALE_SENGLANGUAGE 0x1001
#define LOCALE_SENGCOUNTRY 0x1002
#define LOCALE_SISO639LANGNAME 0x59
#define LOCALE_SISO3166CTRYNAME 0x5A

/* Returns the characters written including the NUL (the size needed when cch is 0), 0 when the
 * locale or the item is not known here. Mono hands the VB string buffer over as UTF-8 also to this
 * W entry point. */
int GetLocaleInfoW(unsigned lcid, unsigned type, char *data, int cch)
{
    const char *v = NULL;
    size_t i, n;

    if (lcid == 0x400 || lcid == 0x800) /* LOCALE_USER_DEFAULT, LOCALE_SYSTEM_DEFAULT */
        lcid = process_lcid();
    for (i = 0; i < sizeof locales / sizeof *locales; i++) {
        if (locales[i].lcid != (lcid & 0xFFFF))
            continue;
        switch (type) {
        case LOCALE_SENGLANGUAGE: v = locales[i].eng_language; break;
        case LOCALE_SENGCOUNTRY: v = locales[i].eng_country; break;
        case LOCALE_SISO639LANGNAME: v = locales[i].iso639; break;
        case LOCALE_SISO3166CTRYNAME: v = locales[i].iso3166; break;
        }
    }
    if (!v)
        return 0;
    n = strlen(v) + 1;
    if (cch == 0)
        return (int)n;
    if (!data || (size_t)cch < n)
        return 0;
    memcpy(data, v, n);
    return (int)n;
}

/* ---- drives, shares, associations ----------------------------------------------------------- */

#define DRIVE_NO_ROOT_DIR 1
#define DRIVE_FIXED 3

unsigned GetDriveTypeA(const char *root)
{
    char path[4096];
    struct stat st;
    if (!root)
        return DRIVE_FIXED;
    return unix_path(root, path, sizeof path) && stat(path, &st) == 0 && S_ISDIR(st.st_mode)
               ? DRIVE_FIXED : DRIVE_NO_ROOT_DIR;
}

int WNetGetConnectionA(const char *local, char *remote, int *len)
{
    (void)local; (void)remote; (void)len;
    return 2250; /* ERROR_NOT_CONNECTED */
}

/* 2 (SE_ERR_FNF) when the file is not there, else 31 (SE_ERR_NOASSOC). */
intptr_t FindExecutableA(const char *file, const char *dir, char *result)
{
    char win[4096], path[4096];
    struct stat st;
    (void)result;
    if (!file)
        return 2;
    if (dir && *dir && !(file[0] == '\\' || file[0] == '/' || (file[0] && file[1] == ':')))
        snprintf(win, sizeof win, "%s\\%s", dir, file);
    else
        snprintf(win, sizeof win, "%s", file);
    return unix_path(win, path, sizeof path) && stat(path, &st) == 0 ? 31 : 2;
}

/* ---- windows: none exist here ---------------------------------------------------------------- */

void *FindWindowA(const char *cls, const char *name) { (void)cls; (void)name; return NULL; }
void *GetDesktopWindow(void) { return NULL; }
void *GetWindow(void *hwnd, unsigned cmd) { (void)hwnd; (void)cmd; return NULL; }
void *GetParent(void *hwnd) { (void)hwnd; return NULL; }
int GetWindowLongA(void *hwnd, int index) { (void)hwnd; (void)index; return 0; }

int GetClassNameA(void *hwnd, char *buf, int max)
{
    (void)hwnd;
    if (buf && max > 0) buf[0] = 0;
    return 0;
}

int GetWindowTextA(void *hwnd, char *buf, int max)
{
    (void)hwnd;
    if (buf && max > 0) buf[0] = 0;
    return 0;
}

/* ---- tree view item states (UI/Controls/TriStateTreeView.vb) -------------------------------- */

#define TVM_GETITEM 0x110C
#define TVM_SETITEM 0x110D
#define TVIF_STATE 0x8

/* Layout of the program's Tvitem structure (sequential, 64-bit: hItem at offset 8). */
struct tvitem {
    int mask;
    void *hItem;
    int state, stateMask, pszText, cchTextMax, iImage, iSelectedImage, cChildren, lParam;
};

static struct item_state { void *hwnd, *item; int state; } *states;
static size_t state_count, state_cap;

static struct item_state *find_state(void *hwnd, void *item, int add)
{
    size_t i;
    for (i = 0; i < state_count; i++)
        if (states[i].hwnd == hwnd && states[i].item == item)
            return &states[i];
    if (!add)
        return NULL;
    if (state_count == state_cap) {
        struct item_state *p = realloc(states, (state_cap ? state_cap * 2 : 64) * sizeof *states);
        if (!p)
            return NULL;
        states = p;
        state_cap = state_cap ? state_cap * 2 : 64;
    }
    states[state_count].hwnd = hwnd;
    states[state_count].item = item;
    states[state_count].state = 0;
    return &states[state_count++];
}

/* TVM_SETITEM stores the masked state bits of the item, TVM_GETITEM gives them back (TRUE);
 * every other message answers 0. */
int SendMessageA(void *hwnd, int msg, int wParam, void *lParam)
{
    struct tvitem *tv = lParam;
    struct item_state *s;
    (void)wParam;

    if ((msg != TVM_SETITEM && msg != TVM_GETITEM) || !tv || !tv->hItem)
        return 0;
    if (msg == TVM_SETITEM) {
        if ((tv->mask & TVIF_STATE) && (s = find_state(hwnd, tv->hItem, 1)) != NULL)
            s->state = (s->state & ~tv->stateMask) | (tv->state & tv->stateMask);
        return 1;
    }
    if (tv->mask & TVIF_STATE) {
        s = find_state(hwnd, tv->hItem, 0);
        tv->state = s ? s->state & tv->stateMask : 0;
    }
    return 1;
}
