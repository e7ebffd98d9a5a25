/* Stand-in for Windows' path semantics under Mono on Linux (LD_PRELOAD shim, built and preloaded by run.sh).
 * The programs name files the Windows way: "C:\Drasara\Flash\X.Xml", "\Drasara\Config\X.Xml", "Datos\x.txt",
 * in any letter case. Mono hands such names to libc unchanged (prefixed by the working folder when not rooted).
 * This shim catches the libc calls Mono makes with a path and rewrites a path only when it holds a backslash or
 * a drive letter: '\' becomes '/', a drive "X:" (at the start or as a component) or a "\" right after a '/'
 * roots it at '/', and each component is matched case-insensitively against what exists (an exact match first;
 * a missing component stays as written so new files and folders can be made). Other paths pass untouched. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <dirent.h>
#include <errno.h>
#include <fcntl.h>
#include <limits.h>
#include <stdarg.h>
#include <stdio.h>
#include <string.h>
#include <strings.h>
#include <sys/stat.h>
#include <sys/statfs.h>
#include <sys/statvfs.h>
#include <sys/time.h>
#include <unistd.h>
#include <utime.h>

#define REAL(ret, name, ...) \
  static ret (*real_##name)(__VA_ARGS__); \
  if (!real_##name) real_##name = (ret (*)(__VA_ARGS__))dlsym(RTLD_NEXT, #name)

static int is_drive(const char *p) {
  return ((p[0] | 32) >= 'a' && (p[0] | 32) <= 'z') && p[1] == ':' && (p[2] == '/' || p[2] == '\\' || !p[2]);
}

/* Returns p itself when it is not a Windows path, else the rewritten path in buf. */
static const char *fix(const char *p, char *buf) {
  if (!p) return p;
  const char *root = NULL, *s;
  int win = strchr(p, '\\') != NULL;
  for (s = p; *s; s++)
    if (s == p || s[-1] == '/') {
      if (is_drive(s)) { root = s + 2; win = 1; }
      else if (s > p && *s == '\\') root = s;
    }
  if (!win) return p;
  if (!root) root = p;
  if (strlen(root) + 2 >= PATH_MAX) return p;
  REAL(int, lstat, const char *, struct stat *);
  REAL(DIR *, opendir, const char *);
  size_t n = 0;
  int missing = 0;
  if (root != p) buf[n++] = '/';                      /* a drive, or "\" after the working folder: from '/' */
  for (s = root; *s;) {
    if (*s == '/' || *s == '\\') { if (!n || buf[n - 1] != '/') buf[n++] = '/'; s++; continue; }
    size_t len = strcspn(s, "/\\"), start = n;
    struct stat st;
    memcpy(buf + n, s, len); n += len; buf[n] = 0;
    if (!missing && real_lstat(buf, &st) != 0) {     /* not as written: the first entry equal but for case */
      buf[start] = 0;
      DIR *d = real_opendir(start ? buf : ".");
      struct dirent *e;
      missing = 1;
      while (missing && d && (e = readdir(d)))
        if (strlen(e->d_name) == len && !strncasecmp(e->d_name, s, len)) { memcpy(buf + start, e->d_name, len); missing = 0; }
      if (d) closedir(d);
      if (missing) memcpy(buf + start, s, len);
    }
    s += len;
  }
  buf[n] = 0;
  return buf;
}

#define P(x) char b_##x[PATH_MAX]; x = fix(x, b_##x)

static int mode_arg(int flags, va_list ap) {
  return (flags & O_CREAT) || (flags & O_TMPFILE) == O_TMPFILE ? va_arg(ap, int) : 0;
}
int open(const char *path, int flags, ...) {
  va_list ap; va_start(ap, flags); int m = mode_arg(flags, ap); va_end(ap);
  REAL(int, open, const char *, int, ...); P(path); return real_open(path, flags, m);
}
int open64(const char *path, int flags, ...) {
  va_list ap; va_start(ap, flags); int m = mode_arg(flags, ap); va_end(ap);
  REAL(int, open64, const char *, int, ...); P(path); return real_open64(path, flags, m);
}
int __open_2(const char *path, int flags) { return open(path, flags); }
int __open64_2(const char *path, int flags) { return open64(path, flags); }
int openat(int fd, const char *path, int flags, ...) {
  va_list ap; va_start(ap, flags); int m = mode_arg(flags, ap); va_end(ap);
  REAL(int, openat, int, const char *, int, ...); P(path); return real_openat(fd, path, flags, m);
}
int creat(const char *path, mode_t m) { return open(path, O_CREAT | O_WRONLY | O_TRUNC, m); }
FILE *fopen(const char *path, const char *mode) { REAL(FILE *, fopen, const char *, const char *); P(path); return real_fopen(path, mode); }
FILE *fopen64(const char *path, const char *mode) { REAL(FILE *, fopen64, const char *, const char *); P(path); return real_fopen64(path, mode); }

int stat(const char *path, struct stat *st) { REAL(int, stat, const char *, struct stat *); P(path); return real_stat(path, st); }
int stat64(const char *path, struct stat64 *st) { REAL(int, stat64, const char *, struct stat64 *); P(path); return real_stat64(path, st); }
int lstat(const char *path, struct stat *st) { REAL(int, lstat, const char *, struct stat *); P(path); return real_lstat(path, st); }
int lstat64(const char *path, struct stat64 *st) { REAL(int, lstat64, const char *, struct stat64 *); P(path); return real_lstat64(path, st); }
int fstatat(int fd, const char *path, struct stat *st, int fl) { REAL(int, fstatat, int, const char *, struct stat *, int); P(path); return real_fstatat(fd, path, st, fl); }
int statfs(const char *path, struct statfs *st) { REAL(int, statfs, const char *, struct statfs *); P(path); return real_statfs(path, st); }
int statvfs(const char *path, struct statvfs *st) { REAL(int, statvfs, const char *, struct statvfs *); P(path); return real_statvfs(path, st); }
/* Windows starts any .exe: Mono asks X_OK of "C:\...\X.exe" before Process.Start runs it, so a readable .exe passes */
int access(const char *path, int m) {
  REAL(int, access, const char *, int);
  const char *asked = path;
  P(path);
  int r = real_access(path, m);
  size_t l = strlen(path);
  if (r != 0 && (m & X_OK) && path != asked && l > 4 && !strcasecmp(path + l - 4, ".exe")) r = real_access(path, (m & ~X_OK) | R_OK);
  return r;
}
int faccessat(int fd, const char *path, int m, int fl) { REAL(int, faccessat, int, const char *, int, int); P(path); return real_faccessat(fd, path, m, fl); }

/* Windows' CreateDirectory callers (Directory.CreateDirectory) expect the missing parents made too. */
int mkdir(const char *path, mode_t m) {
  REAL(int, mkdir, const char *, mode_t);
  const char *orig = path; P(path);
  int r = real_mkdir(path, m);
  if (r && errno == ENOENT && path != orig) {
    for (char *s = strchr(b_path + 1, '/'); s && s[1]; s = strchr(s + 1, '/')) { *s = 0; real_mkdir(b_path, m); *s = '/'; }
    r = real_mkdir(path, m);
  }
  return r;
}
int mkdirat(int fd, const char *path, mode_t m) { REAL(int, mkdirat, int, const char *, mode_t); P(path); return real_mkdirat(fd, path, m); }
int rmdir(const char *path) { REAL(int, rmdir, const char *); P(path); return real_rmdir(path); }
int unlink(const char *path) { REAL(int, unlink, const char *); P(path); return real_unlink(path); }
int unlinkat(int fd, const char *path, int fl) { REAL(int, unlinkat, int, const char *, int); P(path); return real_unlinkat(fd, path, fl); }
int rename(const char *from, const char *to) { REAL(int, rename, const char *, const char *); P(from); P(to); return real_rename(from, to); }
int renameat(int f1, const char *from, int f2, const char *to) { REAL(int, renameat, int, const char *, int, const char *); P(from); P(to); return real_renameat(f1, from, f2, to); }
int link(const char *from, const char *to) { REAL(int, link, const char *, const char *); P(from); P(to); return real_link(from, to); }
int symlink(const char *from, const char *to) { REAL(int, symlink, const char *, const char *); P(from); P(to); return real_symlink(from, to); }
DIR *opendir(const char *path) { REAL(DIR *, opendir, const char *); P(path); return real_opendir(path); }
int chdir(const char *path) { REAL(int, chdir, const char *); P(path); return real_chdir(path); }
char *realpath(const char *path, char *out) { REAL(char *, realpath, const char *, char *); P(path); return real_realpath(path, out); }
ssize_t readlink(const char *path, char *out, size_t n) { REAL(ssize_t, readlink, const char *, char *, size_t); P(path); return real_readlink(path, out, n); }
ssize_t readlinkat(int fd, const char *path, char *out, size_t n) { REAL(ssize_t, readlinkat, int, const char *, char *, size_t); P(path); return real_readlinkat(fd, path, out, n); }
int chmod(const char *path, mode_t m) { REAL(int, chmod, const char *, mode_t); P(path); return real_chmod(path, m); }
int truncate(const char *path, off_t len) { REAL(int, truncate, const char *, off_t); P(path); return real_truncate(path, len); }
int utime(const char *path, const struct utimbuf *t) { REAL(int, utime, const char *, const struct utimbuf *); P(path); return real_utime(path, t); }
int utimes(const char *path, const struct timeval t[2]) { REAL(int, utimes, const char *, const struct timeval *); P(path); return real_utimes(path, t); }
int lutimes(const char *path, const struct timeval t[2]) { REAL(int, lutimes, const char *, const struct timeval *); P(path); return real_lutimes(path, t); }
int utimensat(int fd, const char *path, const struct timespec t[2], int fl) { REAL(int, utimensat, int, const char *, const struct timespec *, int); P(path); return real_utimensat(fd, path, t, fl); }
/* Mono starts a .exe as "mono <exe> args": the program's folder (its base directory) is taken from the exe path. */
static char *const *mono_argv(const char *path, char *const argv[], char **copy, char *buf) {
  const char *name = strrchr(path, '/'), *exe;
  if (strncmp(name ? name + 1 : path, "mono", 4) || !argv || !argv[0] || !argv[1] || (exe = fix(argv[1], buf)) == argv[1]) return argv;
  size_t i = 0;
  for (; argv[i]; i++) copy[i] = argv[i];
  copy[i] = NULL; copy[1] = (char *)exe;
  return copy;
}
#define ARGV size_t c = 0; while (argv && argv[c]) c++; char *copy[c + 1], b_exe[PATH_MAX]; argv = mono_argv(path, argv, copy, b_exe)
int execv(const char *path, char *const argv[]) { REAL(int, execv, const char *, char *const *); P(path); ARGV; return real_execv(path, argv); }
int execve(const char *path, char *const argv[], char *const envp[]) { REAL(int, execve, const char *, char *const *, char *const *); P(path); ARGV; return real_execve(path, argv, envp); }
int execvp(const char *path, char *const argv[]) { REAL(int, execvp, const char *, char *const *); P(path); ARGV; return real_execvp(path, argv); }
