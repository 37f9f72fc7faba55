/* Stand-in for the Windows DLLs that 003 ImpinjListener calls (kernel32 GetPrivateProfileString /
   WritePrivateProfileString, user32 PostMessage), for Mono through <dllmap> in App.config.
   INI files are read and written for real ('\' taken as a path separator); PostMessage hands
   "msg wParam lParam" to the ExTime stand-in (stubs/ExTime) as a UDP datagram on 127.0.0.1,
   port EXTIME_PORT (default 1445). */
#include <arpa/inet.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/socket.h>
#include <unistd.h>

static char *utf8(const uint16_t *w)
{
    size_t n = 0, i = 0;
    while (w && w[n]) n++;
    char *s = malloc(3 * n + 1);
    for (size_t k = 0; k < n; k++) {
        unsigned c = w[k];
        if (c == '\\') c = '/';
        if (c < 0x80) s[i++] = c;
        else if (c < 0x800) { s[i++] = 0xC0 | c >> 6; s[i++] = 0x80 | (c & 0x3F); }
        else { s[i++] = 0xE0 | c >> 12; s[i++] = 0x80 | (c >> 6 & 0x3F); s[i++] = 0x80 | (c & 0x3F); }
    }
    s[i] = 0;
    return s;
}

static char *slurp(const char *path)
{
    FILE *f = fopen(path, "rb");
    if (!f) return calloc(1, 1);
    fseek(f, 0, SEEK_END);
    long n = ftell(f);
    rewind(f);
    char *s = malloc(n + 1);
    s[fread(s, 1, n, f)] = 0;
    fclose(f);
    return s;
}

static void trim(char **b, char **e)
{
    while (*b < *e && (**b == ' ' || **b == '\t')) (*b)++;
    while (*e > *b && ((*e)[-1] == ' ' || (*e)[-1] == '\t' || (*e)[-1] == '\r')) (*e)--;
}

/* Finds the key in the section. Returns the start of its value (and its end in *vend), or NULL;
   *sect_end is set to where the section's last line ends (NULL when the section is absent). */
static char *find(char *text, const char *section, const char *key, char **vend, char **sect_end)
{
    int in = 0;
    *sect_end = NULL;
    for (char *line = text; *line; ) {
        char *end = strchr(line, '\n');
        char *next = end ? end + 1 : line + strlen(line);
        char *b = line, *e = end ? end : next;
        trim(&b, &e);
        if (b < e && *b == '[') {
            char *cb = b + 1, *ce = memchr(cb, ']', e - cb);
            if (ce) { trim(&cb, &ce); in = (size_t)(ce - cb) == strlen(section) && !strncasecmp(cb, section, ce - cb); }
            if (in) *sect_end = next;
        } else if (in) {
            char *eq = memchr(b, '=', e - b);
            *sect_end = next;
            if (eq) {
                char *ke = eq, *kb = b, *v = eq + 1;
                trim(&kb, &ke);
                if ((size_t)(ke - kb) == strlen(key) && !strncasecmp(kb, key, ke - kb)) {
                    trim(&v, &e);
                    *vend = e;
                    return v;
                }
            }
        }
        line = next;
    }
    return NULL;
}

uint32_t GetPrivateProfileStringW(const uint16_t *section, const uint16_t *key, const uint16_t *def,
                                  uint16_t *buf, uint32_t size, const uint16_t *file)
{
    char *s = utf8(section), *k = utf8(key), *path = utf8(file), *text = slurp(path), *vend, *send;
    char *v = find(text, s, k, &vend, &send);
    char *d = utf8(def);
    const char *src = v ? v : d;
    size_t len = v ? (size_t)(vend - v) : strlen(d);
    uint32_t n = 0;
    /* UTF-8 back to UTF-16, cut to the buffer */
    for (size_t i = 0; i < len && n + 1 < size; ) {
        unsigned char c = src[i];
        unsigned u;
        if (c < 0x80) { u = c; i += 1; }
        else if (c < 0xE0) { u = (c & 0x1F) << 6 | (src[i + 1] & 0x3F); i += 2; }
        else { u = (c & 0x0F) << 12 | (src[i + 1] & 0x3F) << 6 | (src[i + 2] & 0x3F); i += 3; }
        buf[n++] = u;
    }
    if (size) buf[n] = 0;
    free(s); free(k); free(path); free(text); free(d);
    return n;
}

int32_t WritePrivateProfileStringW(const uint16_t *section, const uint16_t *key, const uint16_t *value,
                                   const uint16_t *file)
{
    char *s = utf8(section), *k = utf8(key), *val = utf8(value), *path = utf8(file), *text = slurp(path), *vend, *send;
    char *v = find(text, s, k, &vend, &send);
    FILE *f = fopen(path, "wb");
    if (!f) return 0;
    if (v) {
        fwrite(text, 1, v - text, f);
        fputs(val, f);
        fputs(vend, f);
    } else if (send) {
        fwrite(text, 1, send - text, f);
        if (send > text && send[-1] != '\n') fputs("\n", f);
        fprintf(f, "%s=%s\n", k, val);
        fputs(send, f);
    } else {
        fputs(text, f);
        if (*text && text[strlen(text) - 1] != '\n') fputs("\n", f);
        fprintf(f, "[%s]\n%s=%s\n", s, k, val);
    }
    fclose(f);
    free(s); free(k); free(val); free(path); free(text);
    return 1;
}

int32_t PostMessage(void *hwnd, uint32_t msg, uint32_t wparam, uint32_t lparam)
{
    char line[64];
    const char *port = getenv("EXTIME_PORT");
    struct sockaddr_in to = { .sin_family = AF_INET, .sin_port = htons(port ? atoi(port) : 1445) };
    int fd = socket(AF_INET, SOCK_DGRAM, 0);
    inet_pton(AF_INET, "127.0.0.1", &to.sin_addr);
    int n = snprintf(line, sizeof line, "%u %u %u", msg, wparam, lparam);
    int ok = sendto(fd, line, n, 0, (struct sockaddr *)&to, sizeof to) == n;
    close(fd);
    return ok;
}
