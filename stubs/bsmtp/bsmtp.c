/* Stand-in for bsmtp, the Windows mail-sending library that 010_J900 calls through Declare:
 *     SendMail(server, to, from, subject, body, file) As String
 * It sends one mail to the SMTP server "host" or "host:port" (port 25 when none is given): the subject
 * (RFC 2047, UTF-8) and the body (text/plain; charset=UTF-8) with the file attached (base64), in plain SMTP
 * (EHLO or HELO, MAIL FROM, RCPT TO, DATA, QUIT), no TLS and no login.  Returns "" when the server accepted the
 * mail, else the error text.  The Declare passes each ByRef String as LPStr, so each argument is a char**.
 * The returned string is malloc'd: Mono frees a returned string with g_free, which is free().
 * Build: gcc -shared -fPIC -O2 -o bin/libbsmtp.so stubs/bsmtp/bsmtp.c */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>
#include <unistd.h>
#include <netdb.h>
#include <sys/socket.h>
#include <sys/time.h>

typedef struct { char *p; size_t len, cap; } buf;

static void put(buf *b, const char *s, size_t n)
{
    if (b->len + n + 1 > b->cap) {
        b->cap = (b->len + n + 1) * 2;
        b->p = realloc(b->p, b->cap);   /* small library: out of memory is not expected */
    }
    memcpy(b->p + b->len, s, n);
    b->len += n;
    b->p[b->len] = '\0';
}
static void puts_(buf *b, const char *s) { put(b, s, strlen(s)); }

static const char B64[] = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789+/";

/* Base64 of s[0..n), in lines of 76 characters when wrap is set. */
static void base64(buf *b, const unsigned char *s, size_t n, int wrap)
{
    size_t i;
    int col = 0;
    char q[4];
    for (i = 0; i < n; i += 3) {
        unsigned v = s[i] << 16 | (i + 1 < n ? s[i + 1] << 8 : 0) | (i + 2 < n ? s[i + 2] : 0);
        q[0] = B64[v >> 18 & 63]; q[1] = B64[v >> 12 & 63];
        q[2] = i + 1 < n ? B64[v >> 6 & 63] : '=';
        q[3] = i + 2 < n ? B64[v & 63] : '=';
        put(b, q, 4);
        if (wrap && (col += 4) == 76) { puts_(b, "\r\n"); col = 0; }
    }
    if (wrap && col) puts_(b, "\r\n");
}

/* Subject as encoded-words of at most 45 bytes each (75 characters), not cutting a UTF-8 character. */
static void subject(buf *b, const char *s)
{
    size_t n = strlen(s), k;
    puts_(b, "Subject: ");
    while (n > 0) {
        k = n < 45 ? n : 45;
        while (k < n && k > 1 && (s[k] & 0xC0) == 0x80) k--;
        puts_(b, "=?UTF-8?B?");
        base64(b, (const unsigned char *)s, k, 0);
        puts_(b, "?=");
        s += k; n -= k;
        if (n > 0) puts_(b, "\r\n ");
    }
    puts_(b, "\r\n");
}

static char *fail(const char *what, const char *detail)
{
    char *r = malloc(strlen(what) + strlen(detail) + 3);
    if (r) sprintf(r, "%s%s%s", what, *detail ? ": " : "", detail);
    return r;
}

/* Reads one reply (all its lines) into line; returns its code, or -1 when the connection failed. */
static int reply(int fd, char *line, size_t size)
{
    size_t n;
    char c;
    for (;;) {
        n = 0;
        while (recv(fd, &c, 1, 0) == 1) {
            if (c == '\n') break;
            if (c != '\r' && n < size - 1) line[n++] = c;
        }
        line[n] = '\0';
        if (n < 3) return -1;
        if (n == 3 || line[3] != '-') return atoi(line);
    }
}

static int say(int fd, const char *s, size_t n)
{
    ssize_t w;
    while (n > 0) {
        if ((w = send(fd, s, n, MSG_NOSIGNAL)) <= 0) return -1;
        s += w; n -= w;
    }
    return 0;
}

/* Sends cmd (unless NULL) and checks that the reply code is want (or want2). */
static int step(int fd, const char *cmd, int want, int want2, char *line, size_t size)
{
    int code;
    if (cmd && say(fd, cmd, strlen(cmd)) != 0) { snprintf(line, size, "connection lost"); return -1; }
    code = reply(fd, line, size);
    if (code < 0) snprintf(line, size, "connection lost");
    return code == want || code == want2 ? 0 : -1;
}

static const char *arg(char **p) { return p && *p ? *p : ""; }

char *SendMail(char **pServer, char **pTo, char **pFrom, char **pSubject, char **pBody, char **pFile)
{
    const char *server = arg(pServer), *to = arg(pTo), *from = arg(pFrom), *name;
    static const char *days[] = { "Sun", "Mon", "Tue", "Wed", "Thu", "Fri", "Sat" };
    static const char *months[] = { "Jan", "Feb", "Mar", "Apr", "May", "Jun", "Jul", "Aug", "Sep", "Oct", "Nov", "Dec" };
    char host[256], port[16] = "25", path[4096], line[1024], cmd[1200], boundary[64], *colon, *p;
    buf msg = { 0 }, dot = { 0 };
    FILE *f;
    long size;
    unsigned char *data;
    struct addrinfo hints = { 0 }, *ai, *a;
    struct timeval tv = { 60, 0 };
    time_t now = time(NULL);
    struct tm tm;
    int fd = -1, rc, ok = -1;

    /* The attachment, read whole. */
    snprintf(path, sizeof path, "%s", arg(pFile));
    for (p = path; *p; p++) if (*p == '\\') *p = '/';
    name = strrchr(path, '/') ? strrchr(path, '/') + 1 : path;
    if (!(f = fopen(path, "rb"))) return fail("cannot open the file", arg(pFile));
    fseek(f, 0, SEEK_END); size = ftell(f); fseek(f, 0, SEEK_SET);
    data = size >= 0 ? malloc(size > 0 ? size : 1) : NULL;
    if (!data || fread(data, 1, size, f) != (size_t)size) { fclose(f); free(data); return fail("cannot read the file", arg(pFile)); }
    fclose(f);

    /* The message. */
    localtime_r(&now, &tm);
    snprintf(boundary, sizeof boundary, "=_bsmtp_%ld_%d", (long)now, (int)getpid());
    snprintf(line, sizeof line, "Date: %s, %02d %s %d %02d:%02d:%02d %+03ld%02ld\r\nFrom: ",
             days[tm.tm_wday], tm.tm_mday, months[tm.tm_mon], tm.tm_year + 1900, tm.tm_hour, tm.tm_min, tm.tm_sec,
             tm.tm_gmtoff / 3600, labs(tm.tm_gmtoff) / 60 % 60);
    puts_(&msg, line); puts_(&msg, from); puts_(&msg, "\r\nTo: "); puts_(&msg, to); puts_(&msg, "\r\n");
    subject(&msg, arg(pSubject));
    snprintf(line, sizeof line, "MIME-Version: 1.0\r\nContent-Type: multipart/mixed; boundary=\"%s\"\r\n\r\n"
             "--%s\r\nContent-Type: text/plain; charset=UTF-8\r\nContent-Transfer-Encoding: base64\r\n\r\n", boundary, boundary);
    puts_(&msg, line);
    base64(&msg, (const unsigned char *)arg(pBody), strlen(arg(pBody)), 1);
    snprintf(line, sizeof line, "--%s\r\nContent-Type: application/octet-stream\r\nContent-Transfer-Encoding: base64\r\n"
             "Content-Disposition: attachment; filename=\"", boundary);
    puts_(&msg, line); puts_(&msg, name); puts_(&msg, "\"\r\n\r\n");
    base64(&msg, data, size, 1);
    free(data);
    snprintf(line, sizeof line, "--%s--\r\n", boundary);
    puts_(&msg, line);
    /* DATA: a line that starts with "." gets another one; the end is a line with "." alone. */
    for (p = msg.p; *p; ) {
        char *eol = strstr(p, "\r\n");
        size_t n = eol ? (size_t)(eol - p) + 2 : strlen(p);
        if (*p == '.') puts_(&dot, ".");
        put(&dot, p, n);
        p += n;
    }
    puts_(&dot, ".\r\n");
    free(msg.p);

    /* The connection. */
    snprintf(host, sizeof host, "%s", server);
    if ((colon = strrchr(host, ':')) != NULL) { *colon = '\0'; snprintf(port, sizeof port, "%s", colon + 1); }
    hints.ai_family = AF_UNSPEC;
    hints.ai_socktype = SOCK_STREAM;
    if ((rc = getaddrinfo(host, port, &hints, &ai)) != 0) { free(dot.p); return fail(gai_strerror(rc), server); }
    for (a = ai; a; a = a->ai_next) {
        if ((fd = socket(a->ai_family, a->ai_socktype, a->ai_protocol)) < 0) continue;
        setsockopt(fd, SOL_SOCKET, SO_RCVTIMEO, &tv, sizeof tv);
        setsockopt(fd, SOL_SOCKET, SO_SNDTIMEO, &tv, sizeof tv);
        if (connect(fd, a->ai_addr, a->ai_addrlen) == 0) break;
        close(fd); fd = -1;
    }
    freeaddrinfo(ai);
    if (fd < 0) { free(dot.p); return fail("cannot connect to the SMTP server", server); }

    /* The conversation: each step checks the server's reply code. */
    if (gethostname(host, sizeof host) != 0) strcpy(host, "localhost");
    if (step(fd, NULL, 220, 220, line, sizeof line) == 0) {
        snprintf(cmd, sizeof cmd, "EHLO %s\r\n", host);
        rc = step(fd, cmd, 250, 250, line, sizeof line);
        snprintf(cmd, sizeof cmd, "HELO %s\r\n", host);
        if (rc == 0 || step(fd, cmd, 250, 250, line, sizeof line) == 0) {
            snprintf(cmd, sizeof cmd, "MAIL FROM:<%s>\r\n", from);
            if (step(fd, cmd, 250, 250, line, sizeof line) == 0) {
                snprintf(cmd, sizeof cmd, "RCPT TO:<%s>\r\n", to);
                if (step(fd, cmd, 250, 251, line, sizeof line) == 0
                    && step(fd, "DATA\r\n", 354, 354, line, sizeof line) == 0
                    && step(fd, dot.p, 250, 250, line, sizeof line) == 0)
                    ok = 0;
            }
        }
        say(fd, "QUIT\r\n", 6);
        reply(fd, cmd, sizeof cmd);
    }
    close(fd);
    free(dot.p);
    return ok == 0 ? fail("", "") : fail("SMTP", line);
}
