/* Stand-in for the Windows kernel32.dll on Mono/Linux: the handle table, events, CloseHandle, critical
   sections and the profile (.ini) file functions that the project calls. */
#define _GNU_SOURCE
#include "handles.h"
#include <ctype.h>
#include <errno.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <time.h>

#define WAIT_OBJECT_0 0u
#define WAIT_TIMEOUT 0x102u
#define WAIT_FAILED 0xFFFFFFFFu
#define INFINITE 0xFFFFFFFFu
#define NHANDLES 4096

pthread_mutex_t g_lock = PTHREAD_MUTEX_INITIALIZER;
pthread_cond_t g_cond;
static obj *table[NHANDLES];

__attribute__((constructor)) static void init_cond(void)
{
    pthread_condattr_t a;
    pthread_condattr_init(&a);
    pthread_condattr_setclock(&a, CLOCK_MONOTONIC);
    pthread_cond_init(&g_cond, &a);
}

int64_t now_ms(void)
{
    struct timespec t;
    clock_gettime(CLOCK_MONOTONIC, &t);
    return (int64_t)t.tv_sec * 1000 + t.tv_nsec / 1000000;
}

int cond_wait_ms(int64_t deadline)
{
    if (deadline < 0)
        return pthread_cond_wait(&g_cond, &g_lock);
    struct timespec t = { deadline / 1000, (deadline % 1000) * 1000000 };
    return pthread_cond_timedwait(&g_cond, &g_lock, &t) == ETIMEDOUT;
}

uint32_t handle_new(obj *o)
{
    for (int i = 0; i < NHANDLES; i++)
        if (!table[i]) {
            table[i] = o;
            o->refs = 1;
            o->closed = 0;
            return (uint32_t)(i + 1) * 4;
        }
    return 0;
}

obj *handle_get(uintptr_t h, int type)
{
    uint32_t v = (uint32_t)h;          /* VB passes an Integer: only the low 32 bits are meaningful */
    if (v == 0 || v % 4 || v / 4 > NHANDLES)
        return NULL;
    obj *o = table[v / 4 - 1];
    return o && (type == 0 || o->type == type) ? o : NULL;
}

void obj_release(obj *o)
{
    if (--o->refs == 0) {
        if (o->destroy)
            o->destroy(o);
        free(o);
    }
}

int CloseHandle(uintptr_t h)
{
    pthread_mutex_lock(&g_lock);
    obj *o = handle_get(h, 0);
    if (o) {
        table[(uint32_t)h / 4 - 1] = NULL;
        o->closed = 1;
        pthread_cond_broadcast(&g_cond);
        obj_release(o);
    }
    pthread_mutex_unlock(&g_lock);
    return o != NULL;
}

/* ---- events ---- */

typedef struct { obj o; int manual, state; } event;

uintptr_t CreateEventA(void *sa, int manual, int initial, const char *name)
{
    (void)sa; (void)name;
    event *e = calloc(1, sizeof *e);
    e->o.type = H_EVENT;
    e->manual = manual;
    e->state = initial != 0;
    pthread_mutex_lock(&g_lock);
    uint32_t h = handle_new(&e->o);
    pthread_mutex_unlock(&g_lock);
    if (!h)
        free(e);
    return h;
}

int SetEvent(uintptr_t h)
{
    pthread_mutex_lock(&g_lock);
    event *e = (event *)handle_get(h, H_EVENT);
    if (e) {
        e->state = 1;
        pthread_cond_broadcast(&g_cond);
    }
    pthread_mutex_unlock(&g_lock);
    return e != NULL;
}

/* An auto-reset event is consumed by the wait that succeeds on it. Closing the handle while somebody
   waits on it (undefined on Windows) ends that wait with WAIT_FAILED. */
uint32_t WaitForSingleObject(uintptr_t h, uint32_t ms)
{
    uint32_t r;
    int64_t deadline = ms == INFINITE ? -1 : now_ms() + ms;
    pthread_mutex_lock(&g_lock);
    event *e = (event *)handle_get(h, H_EVENT);
    if (!e) {
        pthread_mutex_unlock(&g_lock);
        return WAIT_FAILED;
    }
    e->o.refs++;
    for (;;) {
        if (e->o.closed) { r = WAIT_FAILED; break; }
        if (e->state) {
            if (!e->manual)
                e->state = 0;
            r = WAIT_OBJECT_0;
            break;
        }
        if (deadline >= 0 && now_ms() >= deadline) { r = WAIT_TIMEOUT; break; }
        cond_wait_ms(deadline);
    }
    obj_release(&e->o);
    pthread_mutex_unlock(&g_lock);
    return r;
}

/* ---- critical sections: the caller's memory (24 bytes or more, maybe unaligned) holds only a
   pointer to a recursive mutex kept here; the driver keeps its one for the life of the program. ---- */

static pthread_mutex_t *cs_get(void *cs)
{
    pthread_mutex_t *m;
    memcpy(&m, cs, sizeof m);
    return m;
}

void InitializeCriticalSection(void *cs)
{
    pthread_mutexattr_t a;
    pthread_mutex_t *m = malloc(sizeof *m);
    pthread_mutexattr_init(&a);
    pthread_mutexattr_settype(&a, PTHREAD_MUTEX_RECURSIVE);
    pthread_mutex_init(m, &a);
    memcpy(cs, &m, sizeof m);
}

void EnterCriticalSection(void *cs) { pthread_mutex_lock(cs_get(cs)); }
void LeaveCriticalSection(void *cs) { pthread_mutex_unlock(cs_get(cs)); }

/* ---- profile files: sections and keys case-insensitive, values trimmed, '\' taken as '/' ---- */

typedef struct { char **l; int n; } lines;

static pthread_mutex_t ini_lock = PTHREAD_MUTEX_INITIALIZER;

static char *trim(char *s)
{
    while (isspace((unsigned char)*s))
        s++;
    char *e = s + strlen(s);
    while (e > s && isspace((unsigned char)e[-1]))
        *--e = 0;
    return s;
}

static char *fix_path(const char *f)
{
    char *p = strdup(f);
    for (char *c = p; *c; c++)
        if (*c == '\\')
            *c = '/';
    return p;
}

static int load(const char *file, lines *L)
{
    char *path = fix_path(file), buf[4096];
    FILE *f = fopen(path, "r");
    free(path);
    L->l = NULL;
    L->n = 0;
    if (!f)
        return 0;
    while (fgets(buf, sizeof buf, f)) {
        buf[strcspn(buf, "\r\n")] = 0;
        L->l = realloc(L->l, (L->n + 1) * sizeof *L->l);
        L->l[L->n++] = strdup(buf);
    }
    fclose(f);
    return 1;
}

static void unload(lines *L)
{
    for (int i = 0; i < L->n; i++)
        free(L->l[i]);
    free(L->l);
}

static int save(const char *file, lines *L)
{
    char *path = fix_path(file);
    FILE *f = fopen(path, "w");
    free(path);
    if (!f)
        return 0;
    for (int i = 0; i < L->n; i++)
        fprintf(f, "%s\r\n", L->l[i]);
    return fclose(f) == 0;
}

/* Name of the section that line s heads, copied to out; 0 when s is no section header. */
static int section_name(const char *s, char *out, size_t n)
{
    while (isspace((unsigned char)*s))
        s++;
    const char *e = strchr(s, ']');
    if (*s != '[' || !e)
        return 0;
    snprintf(out, n, "%.*s", (int)(e - s - 1), s + 1);
    char *t = trim(out);
    memmove(out, t, strlen(t) + 1);
    return 1;
}

/* Index of the header of section app, or -1; *end gets the index where the section ends. */
static int find_section(lines *L, const char *app, int *end)
{
    char name[1024];
    int start = -1;
    for (int i = 0; i < L->n; i++)
        if (section_name(L->l[i], name, sizeof name)) {
            if (start >= 0) {
                *end = i;
                return start;
            }
            if (!strcasecmp(name, app))
                start = i;
        }
    *end = L->n;
    return start;
}

/* Splits line s into key and value (both trimmed, in out); 0 for blank, comment or '='-less lines. */
static int key_value(const char *s, char *out, size_t n, char **key, char **val)
{
    snprintf(out, n, "%s", s);
    char *eq = strchr(out, '=');
    char *k = trim(out);
    if (!eq || *k == ';' || *k == '[')
        return 0;
    *eq = 0;
    *key = trim(k);
    *val = trim(eq + 1);
    return 1;
}

/* Line index of key in section [start, end), or -1; *val points into buf. */
static int find_key(lines *L, int start, int end, const char *key, char *buf, size_t n, char **val)
{
    char *k;
    for (int i = start + 1; i < end; i++)
        if (key_value(L->l[i], buf, n, &k, val) && !strcasecmp(k, key))
            return i;
    return -1;
}

/* Mono hands the "A" functions UTF-8 and decodes the caller's buffer back as UTF-8, so buffers are cut at
   a character boundary and counts are of characters (UTF-8 sequences), as the callers' Left(Buffer, n) needs. */
static uint32_t chars(const char *s, uint32_t bytes)
{
    uint32_t n = 0;
    for (uint32_t i = 0; i < bytes; i++)
        n += ((unsigned char)s[i] & 0xC0) != 0x80;
    return n;
}

static uint32_t fit(const char *s, uint32_t len, uint32_t room)
{
    if (len <= room)
        return len;
    while (room > 0 && ((unsigned char)s[room] & 0xC0) == 0x80)
        room--;
    return room;
}

static uint32_t copy_out(const char *s, char *buf, uint32_t size)
{
    uint32_t n = fit(s, strlen(s), size - 1);
    memcpy(buf, s, n);
    buf[n] = 0;
    return chars(s, n);
}

uint32_t GetPrivateProfileStringA(const char *app, const char *key, const char *def, char *buf, uint32_t size,
                                  const char *file)
{
    lines L;
    char line[4096], *val, *k, dflt[4096];
    uint32_t r = 0;
    int end, s;
    snprintf(dflt, sizeof dflt, "%s", def ? def : "");
    trim(dflt);
    pthread_mutex_lock(&ini_lock);
    load(file, &L);
    s = find_section(&L, app, &end);
    if (s < 0)
        r = copy_out(dflt, buf, size);
    else if (key) {
        r = find_key(&L, s, end, key, line, sizeof line, &val) >= 0 ? copy_out(val, buf, size)
                                                                     : copy_out(dflt, buf, size);
    } else {
        /* the section's key names, each ending in a zero, the list ending in one more; a list that
           does not fit is cut to at most size - 2 bytes and ends in two zeros */
        char *all = malloc(1);
        uint32_t total = 0;
        for (int i = s + 1; i < end; i++)
            if (key_value(L.l[i], line, sizeof line, &k, &val)) {
                uint32_t n = strlen(k) + 1;
                all = realloc(all, total + n);
                memcpy(all + total, k, n);
                total += n;
            }
        r = total + 1 <= size ? total : size >= 2 ? fit(all, total, size - 2) : 0;
        memcpy(buf, all, r);
        buf[r] = 0;
        if (r < total && size >= 2)
            buf[r + 1] = 0;
        r = chars(all, r);
        free(all);
    }
    unload(&L);
    pthread_mutex_unlock(&ini_lock);
    return r;
}

/* Creates the file, section and key as needed and keeps the rest of the file. */
int WritePrivateProfileStringA(const char *app, const char *key, const char *str, const char *file)
{
    lines L;
    char line[4096], *val, *text;
    int end, s, i, r;
    if (asprintf(&text, "%s=%s", key, str) < 0)
        return 0;
    pthread_mutex_lock(&ini_lock);
    load(file, &L);
    s = find_section(&L, app, &end);
    if (s < 0) {
        L.l = realloc(L.l, (L.n + 2) * sizeof *L.l);
        L.l[L.n] = malloc(strlen(app) + 3);
        sprintf(L.l[L.n++], "[%s]", app);
        L.l[L.n++] = text;
    } else if ((i = find_key(&L, s, end, key, line, sizeof line, &val)) >= 0) {
        free(L.l[i]);
        L.l[i] = text;
    } else {
        /* after the section's last non-blank line */
        for (i = end; i > s + 1 && !*trim(strcpy(line, L.l[i - 1])); i--)
            ;
        L.l = realloc(L.l, (L.n + 1) * sizeof *L.l);
        memmove(L.l + i + 1, L.l + i, (L.n - i) * sizeof *L.l);
        L.l[i] = text;
        L.n++;
    }
    r = save(file, &L);
    unload(&L);
    pthread_mutex_unlock(&ini_lock);
    return r;
}

/* The key's value read as a decimal integer, negative values included; the default when the key or
   file is missing. */
uint32_t GetPrivateProfileIntA(const char *app, const char *key, int def, const char *file)
{
    lines L;
    char line[4096], *val;
    int end, s, r = def;
    pthread_mutex_lock(&ini_lock);
    load(file, &L);
    s = find_section(&L, app, &end);
    if (s >= 0 && find_key(&L, s, end, key, line, sizeof line, &val) >= 0)
        r = (int)strtol(val, NULL, 10);
    unload(&L);
    pthread_mutex_unlock(&ini_lock);
    return (uint32_t)r;
}
