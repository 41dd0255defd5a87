/* Stand-in (not the real library) for the few Windows kernel32.dll functions the import program calls,
 * done with their POSIX equivalents. File handles and memory handles are small ids in the table of
 * handles.c, the same table whose file handles NGIMFLT6_GetTif6Properties and NGIMFLT6_RetrievePageTif6
 * read and whose picture handles GlobalLock/GlobalFree release. */
#include "handles.h"
#include <errno.h>
#include <fcntl.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>
#include <unistd.h>

#define GENERIC_READ 0x80000000u
#define GENERIC_WRITE 0x40000000u

EXPORT int CreateFileA(const char *name, uint32_t access, int share, int sec, int disposition, int flags, int tmpl)
{
    char *p = unix_path(name);
    int of, fd, h;
    (void)share, (void)sec, (void)flags, (void)tmpl;
    if (!p)
        return -1;
    of = (access & GENERIC_WRITE) ? ((access & GENERIC_READ) ? O_RDWR : O_WRONLY) : O_RDONLY;
    switch (disposition) {
    case 1: of |= O_CREAT | O_EXCL; break;  /* CREATE_NEW */
    case 2: of |= O_CREAT | O_TRUNC; break; /* CREATE_ALWAYS */
    case 4: of |= O_CREAT; break;           /* OPEN_ALWAYS */
    case 5: of |= O_TRUNC; break;           /* TRUNCATE_EXISTING */
    }
    fd = open(p, of, 0666);
    h = fd >= 0 ? h_new(H_FILE) : 0;
    if (!h) {
        if (fd >= 0)
            close(fd);
        free(p);
        return -1; /* INVALID_HANDLE_VALUE */
    }
    h_get(h, H_FILE)->fd = fd;
    h_get(h, H_FILE)->path = p;
    return h;
}

EXPORT int CloseHandle(int h)
{
    if (!h_get(h, 0))
        return 0;
    h_free(h);
    return 1;
}

EXPORT int _lclose(int h)
{
    if (!h_get(h, H_FILE))
        return -1; /* HFILE_ERROR */
    h_free(h);
    return 0;
}

EXPORT int GetTempPathA(int n, char *buf)
{
    const char *t = getenv("TMPDIR");
    char path[4096];
    int len;
    snprintf(path, sizeof path, "%s/", t && *t ? t : "/tmp");
    len = (int)strlen(path);
    if (!buf || n < len + 1)
        return len + 1; /* the size needed */
    memcpy(buf, path, len + 1);
    return len;
}

/* Makes "<path>/<first 3 of prefix><hex>.tmp"; with unique 0 the file is created empty. */
EXPORT unsigned GetTempFileNameA(const char *path, const char *prefix, unsigned unique, char *out)
{
    char *dir = unix_path(path), name[4096];
    unsigned u = unique ? unique : ((unsigned)getpid() ^ (unsigned)time(NULL)) & 0xFFFF;
    int tries, fd;
    size_t dl;
    if (!dir || !out) {
        free(dir);
        return 0;
    }
    dl = strlen(dir);
    while (dl > 1 && dir[dl - 1] == '/')
        dir[--dl] = 0;
    for (tries = 0; tries < 65536; tries++, u = (u + 1) & 0xFFFF) {
        if (!u)
            continue;
        snprintf(name, sizeof name, "%s/%.3s%X.tmp", dir, prefix ? prefix : "", u);
        if (unique)
            break;
        fd = open(name, O_CREAT | O_EXCL | O_WRONLY, 0666);
        if (fd >= 0) {
            close(fd);
            break;
        }
        if (errno != EEXIST) {
            free(dir);
            return 0;
        }
    }
    free(dir);
    if (tries == 65536 || strlen(name) >= 260)
        return 0;
    strcpy(out, name);
    return u;
}

/* Callers only test the result for > 0, so a live handle returns its own id rather than an address. */
EXPORT int GlobalLock(int h)
{
    handle_t *e = h_get(h, 0);
    if (!e || e->kind == H_FILE)
        return 0;
    e->locks++;
    return h;
}

EXPORT int GlobalUnlock(int h)
{
    handle_t *e = h_get(h, 0);
    if (!e || e->kind == H_FILE)
        return 0;
    if (e->locks > 0)
        e->locks--;
    return e->locks;
}

/* 0 on success; the handle itself when it is not one to free. */
EXPORT int GlobalFree(int h)
{
    handle_t *e = h_get(h, 0);
    if (!e || e->kind == H_FILE)
        return h;
    h_free(h);
    return 0;
}
