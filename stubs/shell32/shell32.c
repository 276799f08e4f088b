/* Stand-in for shell32.dll's SHFileOperation, the one call MD_dll.DeleteFileToRecycleBin makes:
 * FO_DELETE moves each file of pFrom into the freedesktop trash ($XDG_DATA_HOME/Trash or
 * ~/.local/share/Trash: the file under files/, its .trashinfo under info/). The structure comes as
 * Mono marshals MD_dll.SHFILEOPSTRUCT: pFrom is UTF-16 (LPWStr), a list of paths each ended by a
 * zero, the list by an empty one; Windows backslashes are taken as '/'. Returns 0 when every file
 * went to the trash, non-zero otherwise. */
#include <errno.h>
#include <fcntl.h>
#include <limits.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>
#include <time.h>
#include <unistd.h>

typedef struct {
    void *hwnd;
    uint32_t wFunc;
    const uint16_t *pFrom;
    const uint16_t *pTo;
    uint16_t fFlags;
    int32_t fAnyOperationsAborted;
    void *hNameMappings;
    const uint16_t *lpszProgressTitle;
} SHFILEOPSTRUCT;

#define FO_DELETE 3
#define ERROR_FAIL 0x402 /* "an unknown error occurred" */

/* UTF-16 up to the next zero into UTF-8, '\' as '/'; returns the number of units read. */
static size_t utf8(const uint16_t *s, char *out, size_t size)
{
    size_t i = 0, o = 0;
    for (; s[i]; i++) {
        uint32_t c = s[i];
        if (c >= 0xD800 && c < 0xDC00 && s[i + 1] >= 0xDC00 && s[i + 1] < 0xE000)
            c = 0x10000 + ((c - 0xD800) << 10) + (s[++i] - 0xDC00);
        if (c == '\\') c = '/';
        if (o + 5 >= size) break;
        if (c < 0x80) out[o++] = c;
        else if (c < 0x800) { out[o++] = 0xC0 | c >> 6; out[o++] = 0x80 | (c & 0x3F); }
        else if (c < 0x10000) { out[o++] = 0xE0 | c >> 12; out[o++] = 0x80 | (c >> 6 & 0x3F); out[o++] = 0x80 | (c & 0x3F); }
        else { out[o++] = 0xF0 | c >> 18; out[o++] = 0x80 | (c >> 12 & 0x3F); out[o++] = 0x80 | (c >> 6 & 0x3F); out[o++] = 0x80 | (c & 0x3F); }
    }
    out[o] = 0;
    return i;
}

static int copy_file(const char *from, const char *to)
{
    char buf[65536];
    ssize_t n;
    int in = open(from, O_RDONLY), out = in < 0 ? -1 : open(to, O_WRONLY | O_CREAT | O_EXCL, 0600);
    int ok = in >= 0 && out >= 0;
    while (ok && (n = read(in, buf, sizeof buf)) > 0) ok = write(out, buf, n) == n;
    if (in >= 0) close(in);
    if (out >= 0) close(out);
    if (ok) return unlink(from);
    if (out >= 0) unlink(to);
    return -1;
}

static int trash(const char *path)
{
    char abs[2 * PATH_MAX], base[PATH_MAX], files[PATH_MAX + 8], info[PATH_MAX + 8], name[2 * PATH_MAX + 8], dest[4 * PATH_MAX], ipath[4 * PATH_MAX], when[32];
    struct stat st;
    const char *data = getenv("XDG_DATA_HOME"), *slash;
    time_t now = time(NULL);
    int fd, i;
    FILE *f;

    if (lstat(path, &st) != 0 || S_ISDIR(st.st_mode)) return -1;
    if (path[0] == '/') snprintf(abs, sizeof abs, "%s", path);
    else if (getcwd(base, sizeof base)) snprintf(abs, sizeof abs, "%s/%s", base, path);
    else return -1;
    if (data && *data) snprintf(base, sizeof base, "%s/Trash", data);
    else snprintf(base, sizeof base, "%s/.local/share/Trash", getenv("HOME") ? getenv("HOME") : "");
    snprintf(files, sizeof files, "%s/files", base);
    snprintf(info, sizeof info, "%s/info", base);
    for (char *p = base + 1; *p; p++) /* the trash and the folders above it, as needed */
        if (*p == '/') {
            *p = 0;
            mkdir(base, 0700);
            *p = '/';
        }
    mkdir(base, 0700);
    mkdir(files, 0700);
    mkdir(info, 0700);

    /* The .trashinfo is made first with O_EXCL: its name reserves the name in files/. */
    slash = strrchr(abs, '/');
    for (i = 1; ; i++) {
        if (i == 1) snprintf(name, sizeof name, "%s", slash + 1);
        else snprintf(name, sizeof name, "%s.%d", slash + 1, i);
        snprintf(ipath, sizeof ipath, "%s/%s.trashinfo", info, name);
        snprintf(dest, sizeof dest, "%s/%s", files, name);
        if (lstat(dest, &st) == 0) continue;
        fd = open(ipath, O_WRONLY | O_CREAT | O_EXCL, 0600);
        if (fd >= 0) break;
        if (errno != EEXIST || i > 1000) return -1;
    }
    strftime(when, sizeof when, "%Y-%m-%dT%H:%M:%S", localtime(&now));
    f = fdopen(fd, "w");
    fprintf(f, "[Trash Info]\nPath=");
    for (const unsigned char *p = (const unsigned char *)abs; *p; p++)
        if ((*p >= 'a' && *p <= 'z') || (*p >= 'A' && *p <= 'Z') || (*p >= '0' && *p <= '9') || strchr("/-_.~", *p)) fputc(*p, f);
        else fprintf(f, "%%%02X", *p);
    fprintf(f, "\nDeletionDate=%s\n", when);
    fclose(f);

    if (rename(abs, dest) == 0 || (errno == EXDEV && copy_file(abs, dest) == 0)) return 0;
    unlink(ipath);
    return -1;
}

int SHFileOperation(SHFILEOPSTRUCT *op)
{
    char path[PATH_MAX];
    const uint16_t *p;
    int failed = 0;

    if (!op || op->wFunc != FO_DELETE || !op->pFrom) return ERROR_FAIL;
    for (p = op->pFrom; *p; ) {
        p += utf8(p, path, sizeof path) + 1;
        if (trash(path) != 0) failed = 1;
    }
    op->fAnyOperationsAborted = 0;
    return failed ? ERROR_FAIL : 0;
}
