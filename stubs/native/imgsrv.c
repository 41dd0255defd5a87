/* Stand-in (not the real library) for the Windows storage client IMGSRV.DLL: only NGISAddDocument_MT.
 * It sends the file to the document-server stand-in (stubs/DocServer) at the given address and port, a
 * loopback address meaning 127.0.0.1: one TCP connection, a 4-byte big-endian length and UTF-8 XML
 * <ISAddDocument_Input> with the file in base64; the answer, framed the same way, is
 * <ISAddDocument_Output> with Status 0, VolumeIndex and DocumentIndex, or a non-zero Status and Error. */
#include "handles.h"
#include <arpa/inet.h>
#include <netdb.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/socket.h>
#include <unistd.h>

/* Failure codes (success is 1). */
#define ERR_SEND_FILE (-1) /* file missing or unreadable */
#define ERR_CONNECT (-2)   /* server unreachable */
#define ERR_REPLY (-3)     /* no well-formed answer */
#define ERR_REFUSED (-4)   /* the server answered with a non-zero Status */

typedef struct { char *s; size_t n, cap; } buf_t;

static int put(buf_t *b, const char *s, size_t n)
{
    if (b->n + n + 1 > b->cap) {
        size_t cap = (b->n + n + 1) * 2;
        char *p = realloc(b->s, cap);
        if (!p)
            return 0;
        b->s = p;
        b->cap = cap;
    }
    memcpy(b->s + b->n, s, n);
    b->n += n;
    b->s[b->n] = 0;
    return 1;
}

static int puts_(buf_t *b, const char *s) { return put(b, s, strlen(s)); }

static int put_escaped(buf_t *b, const char *s)
{
    int ok = 1;
    for (; s && *s && ok; s++)
        ok = *s == '&' ? puts_(b, "&amp;") : *s == '<' ? puts_(b, "&lt;") : *s == '>' ? puts_(b, "&gt;") : put(b, s, 1);
    return ok;
}

static int put_base64(buf_t *b, const unsigned char *d, size_t n)
{
    static const char t[] = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789+/";
    size_t i;
    for (i = 0; i < n; i += 3) {
        uint32_t v = (uint32_t)d[i] << 16 | (i + 1 < n ? d[i + 1] << 8 : 0) | (i + 2 < n ? d[i + 2] : 0);
        char q[4] = {t[v >> 18 & 63], t[v >> 12 & 63], i + 1 < n ? t[v >> 6 & 63] : '=', i + 2 < n ? t[v & 63] : '='};
        if (!put(b, q, 4))
            return 0;
    }
    return 1;
}

static int connect_to(const char *site, int port)
{
    char host[256], portstr[16];
    const char *s = site;
    size_t n;
    unsigned char a[16];
    struct addrinfo hints, *res, *ai;
    int fd = -1;
    while (*s == ' ' || *s == '\t')
        s++;
    n = strlen(s);
    while (n && (s[n - 1] == ' ' || s[n - 1] == '\t'))
        n--;
    if (!n || n >= sizeof host)
        return -1;
    memcpy(host, s, n);
    host[n] = 0;
    if ((inet_pton(AF_INET, host, a) == 1 && a[0] == 127) ||
        (inet_pton(AF_INET6, host, a) == 1 && IN6_IS_ADDR_LOOPBACK((struct in6_addr *)a)))
        strcpy(host, "127.0.0.1");
    snprintf(portstr, sizeof portstr, "%d", port);
    memset(&hints, 0, sizeof hints);
    hints.ai_family = AF_UNSPEC;
    hints.ai_socktype = SOCK_STREAM;
    if (getaddrinfo(host, portstr, &hints, &res) != 0)
        return -1;
    for (ai = res; ai; ai = ai->ai_next) {
        fd = socket(ai->ai_family, ai->ai_socktype, ai->ai_protocol);
        if (fd >= 0 && connect(fd, ai->ai_addr, ai->ai_addrlen) == 0)
            break;
        if (fd >= 0)
            close(fd);
        fd = -1;
    }
    freeaddrinfo(res);
    return fd;
}

static int send_all(int fd, const void *p, size_t n)
{
    const char *c = p;
    while (n) {
        ssize_t k = send(fd, c, n, MSG_NOSIGNAL);
        if (k <= 0)
            return 0;
        c += k;
        n -= (size_t)k;
    }
    return 1;
}

static int recv_all(int fd, void *p, size_t n)
{
    char *c = p;
    while (n) {
        ssize_t k = recv(fd, c, n, 0);
        if (k <= 0)
            return 0;
        c += k;
        n -= (size_t)k;
    }
    return 1;
}

/* The integer in <tag>...</tag>, or 0 when the element is missing. */
static int element(const char *xml, const char *tag, long *v)
{
    char open[64];
    const char *p;
    char *end;
    snprintf(open, sizeof open, "<%s>", tag);
    p = strstr(xml, open);
    if (!p)
        return 0;
    *v = strtol(p + strlen(open), &end, 10);
    return end != p + strlen(open) && *end == '<';
}

static unsigned char *read_file(const char *path, size_t *len)
{
    FILE *f = fopen(path, "rb");
    unsigned char *d = NULL;
    long n;
    if (!f)
        return NULL;
    if (fseek(f, 0, SEEK_END) == 0 && (n = ftell(f)) >= 0 && fseek(f, 0, SEEK_SET) == 0 &&
        (d = malloc((size_t)n + 1)) && fread(d, 1, (size_t)n, f) == (size_t)n) {
        *len = (size_t)n;
    } else {
        free(d);
        d = NULL;
    }
    fclose(f);
    return d;
}

EXPORT intptr_t NGISAddDocument_MT(int sock, const char *site, int port, const char *cabinet, int volume,
                                    const char *fname, void *docdb, const char *userindex, void *isindex)
{
    char *path = unix_path(fname), num[16];
    unsigned char *data = NULL, len4[4];
    size_t dlen = 0;
    buf_t req = {0};
    char *ans = NULL;
    uint32_t n;
    long status, vol, doc;
    int fd = -1;
    intptr_t r = ERR_REPLY;
    (void)sock, (void)docdb, (void)userindex;

    if (!path || !(data = read_file(path, &dlen)) || !isindex) {
        r = ERR_SEND_FILE;
        goto done;
    }
    snprintf(num, sizeof num, "%d", volume);
    if (!puts_(&req, "<?xml version=\"1.0\" encoding=\"utf-8\"?><ISAddDocument_Input><Option>ISAddDocument</Option><CabinetName>") ||
        !put_escaped(&req, cabinet) || !puts_(&req, "</CabinetName><VolumeId>") || !puts_(&req, num) ||
        !puts_(&req, "</VolumeId><FileName>") || !put_escaped(&req, path) || !puts_(&req, "</FileName><Data>") ||
        !put_base64(&req, data, dlen) || !puts_(&req, "</Data></ISAddDocument_Input>"))
        goto done;
    fd = site ? connect_to(site, port) : -1;
    if (fd < 0) {
        r = ERR_CONNECT;
        goto done;
    }
    n = htonl((uint32_t)req.n);
    if (!send_all(fd, &n, 4) || !send_all(fd, req.s, req.n) || !recv_all(fd, len4, 4))
        goto done;
    n = (uint32_t)len4[0] << 24 | len4[1] << 16 | len4[2] << 8 | len4[3];
    if (n > 0x7fffffff || !(ans = malloc((size_t)n + 1)) || !recv_all(fd, ans, n))
        goto done;
    ans[n] = 0;
    if (!element(ans, "Status", &status))
        goto done;
    if (status != 0) {
        fprintf(stderr, "NGISAddDocument_MT: server refused %s: %s\n", path, ans);
        r = ERR_REFUSED;
        goto done;
    }
    if (element(ans, "VolumeIndex", &vol) && element(ans, "DocumentIndex", &doc)) {
        int16_t v16 = (int16_t)vol;
        int32_t d32 = (int32_t)doc;
        memcpy((char *)isindex, &v16, 2);
        memcpy((char *)isindex + 2, &d32, 4);
        r = OK;
    }
done:
    if (fd >= 0)
        close(fd);
    free(path);
    free(data);
    free(req.s);
    free(ans);
    return r;
}
