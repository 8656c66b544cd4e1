/*
 * A stand-in for shell32.dll, which these machines lack: the SHFileOperation that AreDore's
 * GoToTrash declares. FO_DELETE with FOF_ALLOWUNDO moves each path of pFrom into the user's trash
 * ($XDG_DATA_HOME/Trash, by default ~/.local/share/Trash): the file into files/, and into info/ a
 * NAME.trashinfo with its original path and deletion date. Other operations are refused.
 * Built with gcc as libshell32.so beside AreDore.exe, where Mono's DllImport finds it.
 */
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

#define FO_DELETE 0x3
#define FOF_ALLOWUNDO 0x40

typedef struct {
    void *hwnd;
    int32_t wFunc;
    const uint16_t *pFrom;
    const uint16_t *pTo;
    int16_t fFlags;
    int32_t fAnyOperationsAborted;
    void *hNameMappings;
    const uint16_t *lpszProgressTitle;
} SHFILEOPSTRUCTW;

/* One UTF-16 path of src into out as UTF-8, "\" as "/"; returns its terminating null, or NULL
 * when it does not fit. */
static const uint16_t *to_utf8(const uint16_t *src, char *out, size_t size)
{
    size_t n = 0;
    for (; *src; src++) {
        uint32_t c = *src;
        if (c >= 0xD800 && c < 0xDC00 && src[1] >= 0xDC00 && src[1] < 0xE000)
            c = 0x10000 + ((c - 0xD800) << 10) + (*++src - 0xDC00);
        if (c == '\\')
            c = '/';
        if (n + 5 > size)
            return NULL;
        if (c < 0x80) {
            out[n++] = c;
        } else if (c < 0x800) {
            out[n++] = 0xC0 | c >> 6;
            out[n++] = 0x80 | (c & 0x3F);
        } else if (c < 0x10000) {
            out[n++] = 0xE0 | c >> 12;
            out[n++] = 0x80 | (c >> 6 & 0x3F);
            out[n++] = 0x80 | (c & 0x3F);
        } else {
            out[n++] = 0xF0 | c >> 18;
            out[n++] = 0x80 | (c >> 12 & 0x3F);
            out[n++] = 0x80 | (c >> 6 & 0x3F);
            out[n++] = 0x80 | (c & 0x3F);
        }
    }
    out[n] = 0;
    return src;
}

/* mkdir -p */
static int make_dirs(char *path)
{
    for (char *p = path + 1; *p; p++) {
        if (*p == '/') {
            *p = 0;
            int failed = mkdir(path, 0700) != 0 && errno != EEXIST;
            *p = '/';
            if (failed)
                return -1;
        }
    }
    return mkdir(path, 0700) != 0 && errno != EEXIST ? -1 : 0;
}

/* Moves one file into the trash; 0 when it has moved. */
static int trash(const char *path, const char *trash_dir)
{
    char full[PATH_MAX], name[NAME_MAX + 1], info[PATH_MAX], dest[PATH_MAX];
    struct stat st;
    int fd = -1;

    if (path[0] == '/')
        snprintf(full, sizeof full, "%s", path);
    else if (!getcwd(full, sizeof full) || strlen(full) + strlen(path) + 2 > sizeof full)
        return -1;
    else
        strcat(strcat(full, "/"), path);
    if (lstat(full, &st) != 0)
        return -1;

    /* A name that neither files/ nor info/ holds yet: NAME, NAME.2, NAME.3 ... */
    const char *base = strrchr(full, '/') + 1;
    for (int i = 1; fd < 0; i++) {
        snprintf(name, sizeof name, i == 1 ? "%s" : "%s.%d", base, i);
        snprintf(dest, sizeof dest, "%s/files/%s", trash_dir, name);
        snprintf(info, sizeof info, "%s/info/%s.trashinfo", trash_dir, name);
        if (lstat(dest, &st) == 0)
            continue;
        fd = open(info, O_WRONLY | O_CREAT | O_EXCL, 0600);
        if (fd < 0 && errno != EEXIST)
            return -1;
    }

    char date[32];
    time_t now = time(NULL);
    strftime(date, sizeof date, "%Y-%m-%dT%H:%M:%S", localtime(&now));
    FILE *f = fdopen(fd, "w");
    fputs("[Trash Info]\nPath=", f);
    for (const unsigned char *p = (const unsigned char *)full; *p; p++) {
        if (strchr("-._~/", *p) || (*p >= '0' && *p <= '9') || ((*p | 0x20) >= 'a' && (*p | 0x20) <= 'z'))
            fputc(*p, f);
        else
            fprintf(f, "%%%02X", *p);
    }
    fprintf(f, "\nDeletionDate=%s\n", date);
    if (fclose(f) != 0 || rename(full, dest) != 0) {
        unlink(info);
        return -1;
    }
    return 0;
}

/* Returns 0 when every path has gone to the trash, non-zero otherwise. */
int SHFileOperationW(SHFILEOPSTRUCTW *op)
{
    char trash_dir[PATH_MAX], dir[PATH_MAX], path[PATH_MAX];
    const char *data = getenv("XDG_DATA_HOME");
    const char *home = getenv("HOME");
    int failed = 0;

    if (op->wFunc != FO_DELETE || !(op->fFlags & FOF_ALLOWUNDO) || !op->pFrom)
        return 1;
    if (data && *data)
        snprintf(trash_dir, sizeof trash_dir, "%s/Trash", data);
    else if (home)
        snprintf(trash_dir, sizeof trash_dir, "%s/.local/share/Trash", home);
    else
        return 1;
    snprintf(dir, sizeof dir, "%s/files", trash_dir);
    if (make_dirs(dir) != 0)
        return 1;
    snprintf(dir, sizeof dir, "%s/info", trash_dir);
    if (make_dirs(dir) != 0)
        return 1;

    for (const uint16_t *p = op->pFrom; *p; p++) {
        p = to_utf8(p, path, sizeof path);
        if (!p)
            return 1;
        if (trash(path, trash_dir) != 0)
            failed = 1;
    }
    return failed;
}

int SHFileOperation(SHFILEOPSTRUCTW *op)
{
    return SHFileOperationW(op);
}
