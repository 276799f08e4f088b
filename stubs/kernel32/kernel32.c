/* Stand-in for the Windows kernel32 functions that BPTerm10 calls: IniFile's private-profile
 * strings (a real INI file in the Windows format), and mbUSBDLL's auto-reset events, ReadFile and
 * WriteFile on the pipe handles of the uusbsft stand-in (plain file descriptors), GetLastError and
 * the serial-port calls ReadUSB makes. Built as kernel32.dll and libkernel32.so for Mono. */
#include <errno.h>
#include <pthread.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/socket.h>
#include <time.h>
#include <unistd.h>

#define ERROR_INVALID_HANDLE 6
#define ERROR_BROKEN_PIPE 109
#define ERROR_IO_INCOMPLETE 996
#define WAIT_OBJECT_0 0
#define WAIT_TIMEOUT 0x102
#define WAIT_FAILED (-1)

static __thread int last_error;

int GetLastError(void) { return last_error; }

/* ---- private-profile strings ---- */

/* Reads the whole file, with '\' in the path taken as '/'; NULL when it does not exist. */
static char *load(const char *path, char *name, size_t *len)
{
    size_t i;
    for (i = 0; path[i] && i < 4095; i++) name[i] = path[i] == '\\' ? '/' : path[i];
    name[i] = 0;
    FILE *f = fopen(name, "rb");
    if (!f) return NULL;
    char *text = NULL;
    size_t cap = 0, n;
    *len = 0;
    do {
        cap += 4096;
        text = realloc(text, cap + 1);
        n = fread(text + *len, 1, cap - *len, f);
        *len += n;
    } while (*len == cap);
    fclose(f);
    text[*len] = 0;
    return text;
}

/* Trims blanks at both ends of [*s, *e). */
static void trim(const char **s, const char **e)
{
    while (*s < *e && (**s == ' ' || **s == '\t')) (*s)++;
    while (*e > *s && ((*e)[-1] == ' ' || (*e)[-1] == '\t' || (*e)[-1] == '\r')) (*e)--;
}

static int same(const char *s, const char *e, const char *name)
{
    size_t n = strlen(name);
    return (size_t)(e - s) == n && strncasecmp(s, name, n) == 0;
}

/* Finds [section] and key in it. Gives the start and end of the key's line (or the end of the
 * section's last non-blank line, or of the file, when missing) and the value. Returns 2 when the
 * key is found, 1 when only the section is, 0 when neither. */
static int find(const char *text, const char *section, const char *key,
                const char **line, const char **next, const char **vs, const char **ve)
{
    const char *p = text, *end = text + strlen(text);
    int in = 0, found = 0;
    *line = *next = end;
    while (p < end) {
        const char *nl = memchr(p, '\n', end - p), *le = nl ? nl : end, *s = p, *e = le;
        const char *after = nl ? nl + 1 : end;
        trim(&s, &e);
        if (s < e && *s == '[') {
            const char *c = memchr(s, ']', e - s);
            if (in) return found;
            if (c) { s++; trim(&s, &c); in = same(s, c, section); }
            if (in) { found = 1; *line = *next = after; }
        } else if (in && s < e && *s != ';') {
            const char *eq = memchr(s, '=', e - s), *ke = eq ? eq : e;
            trim(&s, &ke);
            if (key && eq && same(s, ke, key)) {
                *line = p; *next = after;
                *vs = eq + 1; *ve = e;
                trim(vs, ve);
                return 2;
            }
            *line = *next = after;
        }
        p = after;
    }
    return found;
}

int GetPrivateProfileString(const char *section, const char *key, const char *def,
                            char *ret, int size, const char *path)
{
    char name[4096];
    size_t len;
    const char *line, *next, *vs = def ? def : "", *ve = vs + strlen(vs);
    if (size <= 0) return 0;
    char *text = section && key ? load(path, name, &len) : NULL;
    if (!text || find(text, section, key, &line, &next, &vs, &ve) != 2) {
        vs = def ? def : "";
        ve = vs + strlen(vs);
        while (ve > vs && ve[-1] == ' ') ve--;
    } else if (ve - vs >= 2 && (*vs == '"' || *vs == '\'') && ve[-1] == *vs) {
        vs++; ve--;
    }
    int n = (int)(ve - vs) < size - 1 ? (int)(ve - vs) : size - 1;
    memcpy(ret, vs, n);
    ret[n] = 0;
    free(text);
    return n;
}

/* Writes key=value under [section], adding the section or the key where missing and creating the
 * file; a NULL value removes the key, a NULL key the whole section. */
int64_t WritePrivateProfileString(const char *section, const char *key, const char *value,
                                  const char *path)
{
    char name[4096];
    size_t len = 0;
    const char *line, *next, *vs, *ve;
    if (!section) return 0;
    char *text = load(path, name, &len);
    if (!text) text = calloc(1, 1);
    int at = find(text, section, key, &line, &next, &vs, &ve);
    if (!key && at) {
        /* the section runs from its header to the next header */
        const char *h = text, *s;
        for (s = text; s < line; s = strchr(s, '\n') ? strchr(s, '\n') + 1 : line) {
            const char *a = s, *b = memchr(s, '\n', line - s);
            b = b ? b : line;
            trim(&a, &b);
            if (a < b && *a == '[') h = s;
        }
        line = h;
        while (*next) {
            const char *a = next, *b = strchr(next, '\n');
            b = b ? b : next + strlen(next);
            trim(&a, &b);
            if (a < b && *a == '[') break;
            next = *b ? b + 1 : b;
        }
    } else if (!key || (!value && at < 2)) {
        free(text);
        return 1;
    } else if (at < 2) {
        next = line;
    }
    FILE *f = fopen(name, "wb");
    if (!f) { free(text); return 0; }
    fwrite(text, 1, line - text, f);
    if (line > text && line[-1] != '\n') fputs("\r\n", f);
    if (key && !at) fprintf(f, "[%s]\r\n", section);
    if (key && value) fprintf(f, "%s=%s\r\n", key, value);
    fputs(next, f);
    fclose(f);
    free(text);
    return 1;
}

/* ---- events ---- */

typedef struct event {
    pthread_mutex_t m;
    pthread_cond_t c;
    int manual, state;
    struct event *next;
} event;

static pthread_mutex_t events_lock = PTHREAD_MUTEX_INITIALIZER;
static event *events;

/* The event behind a handle, or NULL when it is not one. */
static event *as_event(void *h)
{
    event *e;
    pthread_mutex_lock(&events_lock);
    for (e = events; e && e != h; e = e->next);
    pthread_mutex_unlock(&events_lock);
    if (!e) last_error = ERROR_INVALID_HANDLE;
    return e;
}

void *CreateEvent(void *attributes, int manual_reset, int initial_state, void *name)
{
    event *e = calloc(1, sizeof *e);
    pthread_condattr_t a;
    pthread_condattr_init(&a);
    pthread_condattr_setclock(&a, CLOCK_MONOTONIC);
    pthread_mutex_init(&e->m, NULL);
    pthread_cond_init(&e->c, &a);
    pthread_condattr_destroy(&a);
    e->manual = manual_reset;
    e->state = initial_state;
    pthread_mutex_lock(&events_lock);
    e->next = events;
    events = e;
    pthread_mutex_unlock(&events_lock);
    return e;
}

int SetEvent(void *h)
{
    event *e = as_event(h);
    if (!e) return 0;
    pthread_mutex_lock(&e->m);
    e->state = 1;
    pthread_cond_broadcast(&e->c);
    pthread_mutex_unlock(&e->m);
    return 1;
}

/* Waits until the event is set (an auto-reset event is cleared again by the wait that sees it),
 * or for ms milliseconds; -1 (INFINITE) waits without end. */
int WaitForSingleObject(void *h, int ms)
{
    event *e = as_event(h);
    struct timespec t;
    int r = 0;
    if (!e) return WAIT_FAILED;
    clock_gettime(CLOCK_MONOTONIC, &t);
    t.tv_sec += ms / 1000;
    t.tv_nsec += (long)(ms % 1000) * 1000000;
    if (t.tv_nsec >= 1000000000) { t.tv_sec++; t.tv_nsec -= 1000000000; }
    pthread_mutex_lock(&e->m);
    while (!e->state && r != ETIMEDOUT)
        r = ms == -1 ? pthread_cond_wait(&e->c, &e->m) : pthread_cond_timedwait(&e->c, &e->m, &t);
    r = e->state ? WAIT_OBJECT_0 : WAIT_TIMEOUT;
    if (e->state && !e->manual) e->state = 0;
    pthread_mutex_unlock(&e->m);
    return r;
}

/* Closes an event, or a pipe handle (a file descriptor) that the uusbsft stand-in handed out. */
int CloseHandle(void *h)
{
    event **p;
    pthread_mutex_lock(&events_lock);
    for (p = &events; *p && *p != h; p = &(*p)->next);
    event *e = *p;
    if (e) *p = e->next;
    pthread_mutex_unlock(&events_lock);
    if (e) {
        pthread_cond_destroy(&e->c);
        pthread_mutex_destroy(&e->m);
        free(e);
        return 1;
    }
    intptr_t fd = (intptr_t)h;
    if (fd <= 0 || fd > INT32_MAX || close((int)fd) != 0) {
        last_error = ERROR_INVALID_HANDLE;
        return 0;
    }
    return 1;
}

/* ---- pipes ---- */

/* Blocks until data arrives; at the end of the pipe it fails with ERROR_BROKEN_PIPE. */
int ReadFile(int h, void *buffer, int count, int *read_count, void **overlapped)
{
    ssize_t r;
    do r = read(h, buffer, count); while (r < 0 && errno == EINTR);
    *read_count = r > 0 ? (int)r : 0;
    if (r > 0) return 1;
    last_error = r < 0 && errno == EBADF ? ERROR_INVALID_HANDLE : ERROR_BROKEN_PIPE;
    return 0;
}

int WriteFile(int h, const void *buffer, int count, int *written, void **overlapped)
{
    ssize_t r;
    do r = send(h, buffer, count, MSG_NOSIGNAL); while (r < 0 && errno == EINTR);
    if (r < 0 && errno == ENOTSOCK) r = write(h, buffer, count);
    *written = r > 0 ? (int)r : 0;
    if (r >= 0) return 1;
    last_error = errno == EBADF ? ERROR_INVALID_HANDLE : ERROR_BROKEN_PIPE;
    return 0;
}

/* ReadFile and WriteFile finish at once, so no operation is ever left pending. */
int GetOverlappedResult(void *h, void **overlapped, uint32_t *count, int wait)
{
    *count = 0;
    last_error = ERROR_IO_INCOMPLETE;
    return 0;
}

typedef struct { uint32_t flags, in_queue, out_queue; } COMSTAT;

int ClearCommError(void *h, uint32_t *errors, COMSTAT *stat)
{
    *errors = 0;
    memset(stat, 0, sizeof *stat);
    return 1;
}

int PurgeComm(void *h, uint32_t flags) { return 1; }
