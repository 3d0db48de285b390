/* Stand-in for Windows' kernel32.dll (this machine has no Windows): the functions that the suite's jobs call,
 * under the entry names that their declarations use, doing the plain work this machine can do. Mono loads it as
 * libkernel32.so from the calling assembly's folder. Paths given in Windows form (backslashes) are read with
 * forward slashes, and each part of a path is matched without case where the exact name is not there. */
#define _GNU_SOURCE
#include <ctype.h>
#include <dirent.h>
#include <errno.h>
#include <fcntl.h>
#include <fnmatch.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/mman.h>
#include <sys/stat.h>
#include <time.h>
#include <unistd.h>

#define MAX_PATH 260

/* ---- paths ---------------------------------------------------------------------------------------------- */

/* The Windows directory: the folder that the WINDIR setting names (windir: Windows' setting names have no case);
 * C:\Windows where none is set. */
static const char *windows_dir(void)
{
    const char *w = getenv("WINDIR");
    if (!w || !*w) w = getenv("windir");
    return (w && *w) ? w : "C:\\Windows";
}

/* A Windows path as this machine reads it: backslashes become slashes and each missing part is looked up
 * without case in its folder. */
static void unix_path(const char *in, char *out, size_t n)
{
    char tmp[4096];
    size_t i;
    snprintf(tmp, sizeof tmp, "%s", in ? in : "");
    for (i = 0; tmp[i]; i++)
        if (tmp[i] == '\\') tmp[i] = '/';
    snprintf(out, n, "%s", tmp);
    if (access(out, F_OK) == 0)
        return;
    /* walk the parts */
    char built[4096] = "";
    char *save = NULL, *part;
    int absolute = tmp[0] == '/';
    if (absolute) strcpy(built, "/");
    for (part = strtok_r(tmp, "/", &save); part; part = strtok_r(NULL, "/", &save)) {
        char cand[4096];
        snprintf(cand, sizeof cand, "%s%s%s", built, (*built && built[strlen(built) - 1] != '/') ? "/" : "", part);
        if (access(cand, F_OK) != 0) {
            DIR *d = opendir(*built ? built : ".");
            if (d) {
                struct dirent *e;
                while ((e = readdir(d)) != NULL) {
                    if (strcasecmp(e->d_name, part) == 0) {
                        snprintf(cand, sizeof cand, "%s%s%s", built, (*built && built[strlen(built) - 1] != '/') ? "/" : "", e->d_name);
                        break;
                    }
                }
                closedir(d);
            }
        }
        snprintf(built, sizeof built, "%s", cand);
    }
    snprintf(out, n, "%s", built);
}

static unsigned copy_out(const char *s, char *buf, unsigned n)
{
    size_t len = strlen(s);
    if (buf == NULL || n <= len)
        return (unsigned)len + 1; /* the size needed, with its terminator */
    memcpy(buf, s, len + 1);
    return (unsigned)len;
}

unsigned GetWindowsDirectoryA(char *buf, unsigned n)
{
    return copy_out(windows_dir(), buf, n);
}

unsigned GetTempPathA(unsigned n, char *buf)
{
    const char *t = getenv("TMPDIR");
    char p[4096];
    snprintf(p, sizeof p, "%s", (t && *t) ? t : "/tmp");
    if (p[strlen(p) - 1] != '/') strcat(p, "/");
    return copy_out(p, buf, n);
}

unsigned GetTempPath(unsigned n, char *buf) { return GetTempPathA(n, buf); }

/* Makes <path><prefix><hex>.tmp; with wUnique 0 the name is new and the file is created. */
unsigned GetTempFileNameA(const char *path, const char *prefix, unsigned unique, char *out)
{
    char dir[4096], name[4096];
    char pre[4] = "";
    unix_path(path, dir, sizeof dir);
    snprintf(pre, sizeof pre, "%s", prefix ? prefix : "");
    size_t dl = strlen(dir);
    const char *sep = (dl && dir[dl - 1] != '/') ? "/" : "";
    if (unique != 0) {
        snprintf(name, sizeof name, "%s%s%s%X.tmp", dir, sep, pre, unique & 0xFFFF);
        strcpy(out, name);
        return unique & 0xFFFF;
    }
    unsigned u = ((unsigned)time(NULL) ^ (unsigned)getpid()) & 0xFFFF;
    for (int tries = 0; tries < 0x10000; tries++, u = (u + 1) & 0xFFFF) {
        if (u == 0) continue;
        snprintf(name, sizeof name, "%s%s%s%X.tmp", dir, sep, pre, u);
        int fd = open(name, O_CREAT | O_EXCL | O_WRONLY, 0644);
        if (fd >= 0) {
            close(fd);
            strcpy(out, name);
            return u;
        }
        if (errno != EEXIST) return 0;
    }
    return 0;
}

/* No short names here: the short name is the path itself. */
unsigned GetShortPathNameA(const char *lng, char *shrt, unsigned n)
{
    char p[4096];
    unix_path(lng, p, sizeof p);
    if (access(p, F_OK) != 0) return 0;
    return copy_out(lng, shrt, n);
}

/* ---- INI files ------------------------------------------------------------------------------------------- */

static char *ini_path(const char *file, char *out, size_t n)
{
    char p[4096];
    if (file && !strchr(file, '\\') && !strchr(file, '/'))
        snprintf(p, sizeof p, "%s\\%s", windows_dir(), file);
    else
        snprintf(p, sizeof p, "%s", file ? file : "");
    unix_path(p, out, n);
    return out;
}

static char *read_all(const char *path)
{
    FILE *f = fopen(path, "rb");
    if (!f) return NULL;
    fseek(f, 0, SEEK_END);
    long len = ftell(f);
    fseek(f, 0, SEEK_SET);
    char *s = malloc(len + 1);
    size_t got = fread(s, 1, len, f);
    s[got] = 0;
    fclose(f);
    return s;
}

static char *trim(char *s)
{
    while (*s == ' ' || *s == '\t') s++;
    char *e = s + strlen(s);
    while (e > s && (e[-1] == ' ' || e[-1] == '\t' || e[-1] == '\r')) *--e = 0;
    return s;
}

/* Appends s and its terminator to a list buffer of n chars; returns chars used (Windows cuts the list short). */
static unsigned list_add(char *buf, unsigned n, unsigned used, const char *s)
{
    size_t len = strlen(s);
    if (n < 2) return used;
    if (used + len + 2 > n) {
        size_t room = n - used >= 2 ? n - used - 2 : 0;
        memcpy(buf + used, s, room);
        used += room;
        buf[used] = 0;
        buf[used + 1] = 0;
        return n - 2;
    }
    memcpy(buf + used, s, len + 1);
    return used + len + 1;
}

unsigned GetPrivateProfileStringA(const char *section, const char *key, const char *def, char *buf, unsigned n, const char *file)
{
    char path[4096];
    char *text = read_all(ini_path(file, path, sizeof path));
    unsigned used = 0;
    int listing = section == NULL || key == NULL;
    int in_section = 0, found = 0;
    if (n == 0) { free(text); return 0; }
    buf[0] = 0;
    if (text) {
        char *save = NULL;
        for (char *line = strtok_r(text, "\n", &save); line && !found; line = strtok_r(NULL, "\n", &save)) {
            char *l = trim(line);
            if (*l == '[') {
                char *end = strchr(l, ']');
                if (!end) continue;
                *end = 0;
                char *name = trim(l + 1);
                if (section == NULL) { used = list_add(buf, n, used, name); continue; }
                in_section = strcasecmp(name, section) == 0;
                continue;
            }
            if (!in_section || *l == ';' || *l == 0) continue;
            char *eq = strchr(l, '=');
            if (!eq) continue;
            *eq = 0;
            char *k = trim(l), *v = trim(eq + 1);
            if (key == NULL) { used = list_add(buf, n, used, k); continue; }
            if (strcasecmp(k, key) == 0) {
                size_t vl = strlen(v);
                if (vl >= 2 && ((v[0] == '"' && v[vl - 1] == '"') || (v[0] == '\'' && v[vl - 1] == '\''))) { v[vl - 1] = 0; v++; }
                snprintf(buf, n, "%s", v);
                used = (unsigned)strlen(buf);
                found = 1;
            }
        }
    }
    free(text);
    if (listing) {
        if (n >= 2) buf[used] = 0;
        return used;
    }
    if (!found) {
        char d[4096];
        snprintf(d, sizeof d, "%s", def ? def : "");
        char *e = d + strlen(d);
        while (e > d && e[-1] == ' ') *--e = 0;
        snprintf(buf, n, "%s", d);
        used = (unsigned)strlen(buf);
    }
    return used;
}

unsigned GetPrivateProfileString(const char *s, const char *k, const char *d, char *b, unsigned n, const char *f)
{
    return GetPrivateProfileStringA(s, k, d, b, n, f);
}

unsigned GetPrivateProfileIntA(const char *section, const char *key, int def, const char *file)
{
    char buf[64];
    char d[32];
    snprintf(d, sizeof d, "%d", def);
    GetPrivateProfileStringA(section, key, d, buf, sizeof buf, file);
    return (unsigned)strtol(buf, NULL, 10);
}

unsigned GetPrivateProfileInt(const char *s, const char *k, int d, const char *f) { return GetPrivateProfileIntA(s, k, d, f); }

/* Writes key=value into [section] (made where missing); a null value removes the key, a null key the section. */
int WritePrivateProfileStringA(const char *section, const char *key, const char *value, const char *file)
{
    char path[4096];
    if (section == NULL) return 1; /* flushes the cache: nothing is cached here */
    ini_path(file, path, sizeof path);
    char *text = read_all(path);
    size_t cap = (text ? strlen(text) : 0) + strlen(section) + (key ? strlen(key) : 0) + (value ? strlen(value) : 0) + 64;
    char *out = malloc(cap);
    size_t o = 0;
    int in_section = 0, seen = 0, done = 0;
    char *p = text ? text : "";
    while (*p) {
        char *nl = strchr(p, '\n');
        size_t len = nl ? (size_t)(nl - p) + 1 : strlen(p);
        char line[8192];
        snprintf(line, sizeof line, "%.*s", (int)len, p);
        p += len;
        char *l = trim(line);
        int header = *l == '[' && strchr(l, ']');
        int keep = 1;
        if (header) {
            if (in_section && key && value && !done) { o += sprintf(out + o, "%s=%s\r\n", key, value); done = 1; }
            *strchr(l, ']') = 0;
            in_section = strcasecmp(trim(l + 1), section) == 0;
            seen |= in_section;
            keep = !(in_section && key == NULL);
        } else if (in_section) {
            char *eq = strchr(l, '=');
            if (key == NULL)
                keep = 0;
            else if (eq && !done) {
                *eq = 0;
                if (strcasecmp(trim(l), key) == 0) {
                    if (value) o += sprintf(out + o, "%s=%s\r\n", key, value);
                    done = 1;
                    keep = 0;
                }
            }
        }
        if (keep) {
            memcpy(out + o, p - len, len);
            o += len;
            if (out[o - 1] != '\n') out[o++] = '\n';
        }
    }
    if (key && value && !done) {
        if (!seen) o += sprintf(out + o, "[%s]\r\n", section);
        o += sprintf(out + o, "%s=%s\r\n", key, value);
    }
    free(text);
    FILE *f = fopen(path, "wb");
    if (!f) { free(out); return 0; }
    fwrite(out, 1, o, f);
    fclose(f);
    free(out);
    return 1;
}

int WritePrivateProfileString(const char *s, const char *k, const char *v, const char *f) { return WritePrivateProfileStringA(s, k, v, f); }

/* ---- memory ---------------------------------------------------------------------------------------------- */

/* Global memory blocks are handed out as 32-bit values (the callers keep them in Integer), so they are made in
 * the low 2 GB (MAP_32BIT); the block's size sits just before it. A handle is the block's own address. */
typedef struct { uint32_t size; uint32_t locks; } block_head;

static int is_block(uintptr_t p)
{
    /* the caller's 32-bit value of a block made here: low memory, and a head that says so */
    return p != 0 && p < 0x80000000u && (p & 0xF) == 0;
}

uint32_t GlobalAlloc(unsigned flags, uint32_t bytes)
{
    size_t total = bytes + 16;
    void *m = mmap(NULL, total, PROT_READ | PROT_WRITE, MAP_PRIVATE | MAP_ANONYMOUS | MAP_32BIT, -1, 0);
    if (m == MAP_FAILED) return 0;
    block_head *h = (block_head *)m;
    h->size = bytes;
    h->locks = 0;
    (void)flags; /* the memory comes zeroed, as with GMEM_ZEROINIT */
    return (uint32_t)(uintptr_t)((char *)m + 16);
}

static block_head *head_of(uintptr_t h) { return (block_head *)((char *)h - 16); }

uintptr_t GlobalLock(uintptr_t h)
{
    h &= 0xFFFFFFFFu;
    if (!is_block(h)) return 0;
    head_of(h)->locks++;
    return h;
}

int GlobalUnlock(uintptr_t h)
{
    h &= 0xFFFFFFFFu;
    if (!is_block(h)) return 0;
    block_head *b = head_of(h);
    if (b->locks) b->locks--;
    return b->locks != 0;
}

uint32_t GlobalSize(uintptr_t h)
{
    h &= 0xFFFFFFFFu;
    if (!is_block(h)) return 0;
    return head_of(h)->size;
}

uint32_t GlobalFree(uintptr_t h)
{
    h &= 0xFFFFFFFFu;
    if (!is_block(h)) return (uint32_t)h;
    block_head *b = head_of(h);
    munmap(b, b->size + 16);
    return 0;
}

/* Callers pass either a real address (ByRef) or a 32-bit block address kept in an Integer (ByVal). */
static void *address(uintptr_t p)
{
    if ((p >> 32) == 0 || (p >> 32) == 0xFFFFFFFFu) {
        uintptr_t low = p & 0xFFFFFFFFu;
        if (low < 0x80000000u) return (void *)low;
    }
    return (void *)p;
}

void RtlMoveMemory(uintptr_t dest, uintptr_t src, int32_t len)
{
    if (len > 0) memmove(address(dest), address(src), (size_t)len);
}

/* ---- files ----------------------------------------------------------------------------------------------- */

#define FILE_ATTRIBUTE_READONLY 0x1
#define FILE_ATTRIBUTE_DIRECTORY 0x10
#define FILE_ATTRIBUTE_NORMAL 0x80
#define INVALID_HANDLE_VALUE (-1)

static uint32_t attributes_of(const struct stat *st)
{
    uint32_t a = 0;
    if (S_ISDIR(st->st_mode)) a |= FILE_ATTRIBUTE_DIRECTORY;
    if (!(st->st_mode & S_IWUSR)) a |= FILE_ATTRIBUTE_READONLY;
    return a ? a : FILE_ATTRIBUTE_NORMAL;
}

int32_t GetFileAttributesA(const char *name)
{
    char p[4096];
    struct stat st;
    unix_path(name, p, sizeof p);
    if (stat(p, &st) != 0) return -1;
    return (int32_t)attributes_of(&st);
}

int SetFileAttributesA(const char *name, uint32_t attr)
{
    char p[4096];
    struct stat st;
    unix_path(name, p, sizeof p);
    if (stat(p, &st) != 0) return 0;
    mode_t m = st.st_mode & 07777;
    m = (attr & FILE_ATTRIBUTE_READONLY) ? (m & ~0222) : (m | S_IWUSR);
    return chmod(p, m) == 0;
}

#pragma pack(push, 1)
typedef struct {
    uint32_t dwFileAttributes;
    uint64_t ftCreationTime, ftLastAccessTime, ftLastWriteTime;
    uint32_t nFileSizeHigh, nFileSizeLow, dwReserved0, dwReserved1;
    char cFileName[MAX_PATH];
    char cAlternateFileName[14];
} WIN32_FIND_DATAA;
#pragma pack(pop)

typedef struct { DIR *dir; char folder[4096]; char pattern[MAX_PATH]; } finder;

#define MAX_FINDERS 64
static finder *finders[MAX_FINDERS];

static uint64_t filetime(time_t t) { return ((uint64_t)t + 11644473600ULL) * 10000000ULL; }

static int next_match(finder *f, WIN32_FIND_DATAA *d)
{
    struct dirent *e;
    while ((e = readdir(f->dir)) != NULL) {
        if (fnmatch(f->pattern, e->d_name, FNM_CASEFOLD) != 0) continue;
        char full[4400];
        struct stat st;
        snprintf(full, sizeof full, "%s/%s", f->folder, e->d_name);
        if (stat(full, &st) != 0) continue;
        memset(d, 0, sizeof *d);
        d->dwFileAttributes = attributes_of(&st);
        d->ftCreationTime = filetime(st.st_ctime);
        d->ftLastAccessTime = filetime(st.st_atime);
        d->ftLastWriteTime = filetime(st.st_mtime);
        d->nFileSizeHigh = (uint32_t)((uint64_t)st.st_size >> 32);
        d->nFileSizeLow = (uint32_t)st.st_size;
        snprintf(d->cFileName, MAX_PATH, "%s", e->d_name);
        return 1;
    }
    return 0;
}

int32_t FindFirstFileA(const char *spec, WIN32_FIND_DATAA *d)
{
    char p[4096];
    char spec2[4096];
    snprintf(spec2, sizeof spec2, "%s", spec ? spec : "");
    for (char *c = spec2; *c; c++) if (*c == '\\') *c = '/';
    char *slash = strrchr(spec2, '/');
    finder *f = calloc(1, sizeof *f);
    if (slash) {
        *slash = 0;
        unix_path(*spec2 ? spec2 : "/", p, sizeof p);
        snprintf(f->pattern, sizeof f->pattern, "%s", slash + 1);
    } else {
        strcpy(p, ".");
        snprintf(f->pattern, sizeof f->pattern, "%s", spec2);
    }
    /* "*.*" finds every name, as on Windows */
    if (strcmp(f->pattern, "*.*") == 0) strcpy(f->pattern, "*");
    snprintf(f->folder, sizeof f->folder, "%s", p);
    f->dir = opendir(p);
    if (!f->dir || !next_match(f, d)) {
        if (f->dir) closedir(f->dir);
        free(f);
        return INVALID_HANDLE_VALUE;
    }
    for (int i = 0; i < MAX_FINDERS; i++)
        if (!finders[i]) { finders[i] = f; return i + 1; }
    closedir(f->dir);
    free(f);
    return INVALID_HANDLE_VALUE;
}

int FindNextFileA(int32_t h, WIN32_FIND_DATAA *d)
{
    if (h < 1 || h > MAX_FINDERS || !finders[h - 1]) return 0;
    return next_match(finders[h - 1], d);
}

int FindClose(int32_t h)
{
    if (h < 1 || h > MAX_FINDERS || !finders[h - 1]) return 0;
    closedir(finders[h - 1]->dir);
    free(finders[h - 1]);
    finders[h - 1] = NULL;
    return 1;
}

/* Copies a file; the progress routine is not called (no progress is reported). */
int CopyFileEx(const char *from, const char *to, intptr_t progress, intptr_t data, intptr_t cancel, uint32_t flags)
{
    char a[4096], b[4096];
    unix_path(from, a, sizeof a);
    unix_path(to, b, sizeof b);
    (void)progress; (void)data; (void)cancel;
    int in = open(a, O_RDONLY);
    if (in < 0) return 0;
    int out = open(b, O_WRONLY | O_CREAT | ((flags & 1) ? O_EXCL : O_TRUNC), 0644); /* COPY_FILE_FAIL_IF_EXISTS */
    if (out < 0) { close(in); return 0; }
    char buf[65536];
    ssize_t r;
    int ok = 1;
    while ((r = read(in, buf, sizeof buf)) > 0)
        if (write(out, buf, r) != r) { ok = 0; break; }
    if (r < 0) ok = 0;
    close(in);
    close(out);
    return ok;
}

int CopyFileExA(const char *f, const char *t, intptr_t p, intptr_t d, intptr_t c, uint32_t fl) { return CopyFileEx(f, t, p, d, c, fl); }

/* ---- process --------------------------------------------------------------------------------------------- */

uint32_t GetTickCount(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    return (uint32_t)(ts.tv_sec * 1000ULL + ts.tv_nsec / 1000000ULL);
}

/* The session of a process: its login session here. */
int ProcessIdToSessionId(uint32_t pid, uint32_t *session)
{
    pid_t s = getsid((pid_t)pid);
    if (s < 0) return 0;
    *session = (uint32_t)s;
    return 1;
}

/* Closes a kernel object handle. This library hands out no such handles (its file searches end with FindClose),
 * so any handle given is not an open one: FALSE, as Windows answers for an invalid handle. */
int CloseHandle(intptr_t h)
{
    (void)h;
    return 0;
}
