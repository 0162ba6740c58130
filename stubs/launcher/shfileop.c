/* Stand-in for shell32's SHFileOperation (Windows only), for the launcher under Mono.
   Mono finds it as libshell32.so (built by test.sh into stubs/launcher/bin/).
   Does FO_MOVE, FO_COPY and FO_DELETE on the null-separated pFrom/pTo lists; a delete
   with FOF_ALLOWUNDO goes to the user's trash (~/.local/share/Trash/files + info).
   The lists come as UTF-16 (as the Windows call takes them) and are turned into UTF-8 paths,
   with '\' turned into '/'. A copy or move of a file onto itself is refused and leaves it as it
   was. Returns 0 on success, 1 on any failure. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>
#include <stdint.h>
#include <unistd.h>
#include <sys/stat.h>

#define FO_MOVE 1
#define FO_COPY 2
#define FO_DELETE 3
#define FOF_ALLOWUNDO 0x40

typedef struct {
    void *hwnd;
    int wFunc;
    const uint16_t *pFrom;
    const uint16_t *pTo;
    short fFlags;
    int fAnyOperationsAborted;
    void *hNameMappings;
} SHFILEOPSTRUCT;

static const uint16_t *unix_path(char *dst, const uint16_t *s)
{
    /* one entry of the list into UTF-8; returns the next entry */
    char *p = dst, *end = dst + 4090;
    for (; *s && p < end; s++) {
        uint32_t c = *s;
        if (c >= 0xD800 && c < 0xDC00 && s[1] >= 0xDC00 && s[1] < 0xE000)
            c = 0x10000 + ((c - 0xD800) << 10) + (*++s - 0xDC00);
        if (c == '\\') c = '/';
        if (c < 0x80) *p++ = c;
        else if (c < 0x800) { *p++ = 0xC0 | c >> 6; *p++ = 0x80 | (c & 0x3F); }
        else if (c < 0x10000) { *p++ = 0xE0 | c >> 12; *p++ = 0x80 | (c >> 6 & 0x3F); *p++ = 0x80 | (c & 0x3F); }
        else { *p++ = 0xF0 | c >> 18; *p++ = 0x80 | (c >> 12 & 0x3F); *p++ = 0x80 | (c >> 6 & 0x3F); *p++ = 0x80 | (c & 0x3F); }
    }
    *p = 0;
    return s + 1;
}

static const char *base_name(const char *path)
{
    const char *p = strrchr(path, '/');
    return p ? p + 1 : path;
}

static int copy_file(const char *from, const char *to)
{
    char buf[65536];
    size_t n;
    int ret = 0;
    FILE *in = fopen(from, "rb"), *out;
    if (!in) return 1;
    out = fopen(to, "wb");
    if (!out) { fclose(in); return 1; }
    while ((n = fread(buf, 1, sizeof buf, in)) > 0)
        if (fwrite(buf, 1, n, out) != n) { ret = 1; break; }
    fclose(in);
    if (fclose(out) != 0) ret = 1;
    return ret;
}

/* rename, or across file systems copy and remove; 0 on success */
static int move_file(const char *from, const char *to)
{
    return rename(from, to) != 0 && (copy_file(from, to) != 0 || unlink(from) != 0);
}

static int mkdirs(const char *dir)
{
    char tmp[4096];
    snprintf(tmp, sizeof tmp, "%s", dir);
    for (char *p = tmp + 1; *p; p++)
        if (*p == '/') { *p = 0; mkdir(tmp, 0700); *p = '/'; }
    return mkdir(tmp, 0700) == 0 || access(tmp, F_OK) == 0 ? 0 : 1;
}

static int to_trash(const char *path)
{
    char trash[4096], files[4096], info[4096], name[1024], dst[4096], inf[4096], date[32];
    const char *data = getenv("XDG_DATA_HOME");
    time_t now = time(NULL);
    FILE *f;
    int i;

    if (data && *data) snprintf(trash, sizeof trash, "%s/Trash", data);
    else snprintf(trash, sizeof trash, "%s/.local/share/Trash", getenv("HOME"));
    snprintf(files, sizeof files, "%s/files", trash);
    snprintf(info, sizeof info, "%s/info", trash);
    if (mkdirs(files) || mkdirs(info)) return 1;

    snprintf(name, sizeof name, "%s", base_name(path));
    for (i = 1; ; i++) {
        snprintf(dst, sizeof dst, "%s/%s", files, name);
        snprintf(inf, sizeof inf, "%s/%s.trashinfo", info, name);
        if (access(dst, F_OK) != 0 && access(inf, F_OK) != 0) break;
        snprintf(name, sizeof name, "%s.%d", base_name(path), i);
    }
    strftime(date, sizeof date, "%Y-%m-%dT%H:%M:%S", localtime(&now));
    f = fopen(inf, "w");
    if (!f) return 1;
    fprintf(f, "[Trash Info]\nPath=%s\nDeletionDate=%s\n", path, date);
    fclose(f);
    if (move_file(path, dst) == 0) return 0;
    unlink(inf);
    return 1;
}

int SHFileOperation(SHFILEOPSTRUCT *op)
{
    const uint16_t *from = op->pFrom, *to = op->pTo, *next;
    char src[4096], dst[4096], dir[4096];
    struct stat st, st2;
    int ret = 0;

    while (from && *from) {
        from = unix_path(src, from);
        if (op->wFunc == FO_DELETE) {
            if (op->fFlags & FOF_ALLOWUNDO) ret |= to_trash(src);
            else ret |= unlink(src) != 0;
            continue;
        }
        if (!to || !*to) return 1;
        next = unix_path(dir, to);
        if (*next) to = next;
        /* a folder as the destination gets the source's name inside it */
        if (stat(dir, &st) == 0 && S_ISDIR(st.st_mode))
            snprintf(dst, sizeof dst, "%s/%s", dir, base_name(src));
        else
            snprintf(dst, sizeof dst, "%s", dir);
        /* shell32 never copies or moves a file onto itself */
        if (stat(src, &st) == 0 && stat(dst, &st2) == 0 && st.st_dev == st2.st_dev && st.st_ino == st2.st_ino)
            ret = 1;
        else if (op->wFunc == FO_COPY)
            ret |= copy_file(src, dst);
        else if (op->wFunc == FO_MOVE)
            ret |= move_file(src, dst);
        else
            return 1;
    }
    return ret;
}
