/* Stand-in for Windows' kernel32.dll: LibWrap's calls, done with POSIX calls. */
#include <errno.h>
#include <fcntl.h>
#include <glob.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>
#include <sys/statvfs.h>
#include <unistd.h>
static int E;
static struct stat st;
static struct statvfs v;
static long F(long r) { if (r < 0) E = errno == ENOENT ? 2 : 5; return r; }
static char P[4096];
static char *path(char *s) {
  char k[] = "DRIVE_X", *d = 0, *c = P;
  if (!strncmp(s, "\\\\.\\", 4)) s += 4;
  if (*s && s[1] == ':' && (k[6] = *s, d = getenv(k))) s += s[2] && s[3] ? 2 : strlen(s);
  for (snprintf(P, sizeof P, "%s%s", d ? d : "", s); (c = strchr(c, '\\'));) *c = '/';
  return P;
}
int GetLastError(void) { return E; }
long CreateFile(char *n, int a, int sh, int sa, int disp, int fl, int t) {
  static const int D[] = {0, O_CREAT | O_EXCL, O_CREAT | O_TRUNC, 0, O_CREAT, O_TRUNC};
  return F(open(path(n), (a & 0x40000000 ? a < 0 ? O_RDWR : O_WRONLY : O_RDONLY) | D[disp % 6], 0666));
}
long CloseHandle(long h) { return F(close(h)) ? 0 : 0x7fffffff; }
int SetFilePointer(long h, int d, int hi, int m) { return F(lseek(h, d, m)); }
int ReadFile(long h, void *b, int n, int *r, int f) { return (*r = F(read(h, b, n))) < 0 ? *r = 0 : 1; }
int SetEndOfFile(long h) { return !F(ftruncate(h, lseek(h, 0, SEEK_CUR))); }
int GetFileSizeEx(long h, long *s) { return !F(fstat(h, &st)) && (*s = st.st_size, 1); }
typedef struct { int dwFileAttributes, ft[6], nFileSizeHigh, nFileSizeLow, r[2]; char cFileName[260]; } FindData;
int FindFirstFile(char *n, FindData *f) {
  glob_t g;
  if (glob(path(n), 0, 0, &g)) return E = 2, -1;
  char *m = g.gl_pathv[0], *b = strrchr(m, '/');
  stat(m, &st);
  f->dwFileAttributes = S_ISDIR(st.st_mode) ? 16 : 128;
  f->nFileSizeLow = st.st_size;
  snprintf(f->cFileName, 260, "%s", b ? b + 1 : m);
  return F(open(m, O_RDONLY));
}
long GetLogicalDriveStringsA(long n, char *b) {
  char k[] = "DRIVE_X";
  long l = 0;
  for (k[6] = 'A'; k[6] <= 'Z'; k[6]++) if (getenv(k)) l += l + 4 < n ? sprintf(b + l, "%c:\\", k[6]) + 1 : 4;
  return l < n ? b[l] = 0, l : l + 1;
}
int GetDriveType(char *r) { return stat(path(r), &st) ? 1 : S_ISDIR(st.st_mode) ? 3 : 5; }
int GetVolumeInformation(char *r, char *n, int *ns, int *sn, int *ml, int *fl, char *fs, int *fss) {
  char d[73] = "";
  int fd = open(path(r), O_RDONLY), cd = pread(fd, d, 72, 16 * 2048) == 72 && !memcmp(d + 1, "CD001", 5);
  close(fd);
  d[40 + strcspn(d + 40, " ")] = 0;
  snprintf(n, *ns, "%s", cd ? d + 40 : "");
  snprintf(fs, *fss, cd ? "CDFS" : "NTFS");
  return !F(statvfs(P, &v)) && (*sn = v.f_fsid, *ml = v.f_namemax, 1);
}
int GetDiskFreeSpaceEx(char *r, long *a, long *t, long *f) {
  return !F(statvfs(path(r), &v)) && (*a = v.f_bavail * v.f_frsize, *t = v.f_blocks * v.f_frsize, *f = v.f_bfree * v.f_frsize, 1);
}
int DeviceIoControl(long h, int c, int i, int is, char *o, int os, int *r, int ov) {
  if (c != 0x24000) return E = 1, 0;
  if (F(fstat(h, &st))) return 0;
  int f = st.st_size / 2048 + 150;
  memcpy(o, (char[20]){0, 18, 1, 1, 0, 0x14, 1, 0, 0, 0, 2, 0, 0, 0x14, 0xAA, 0, 0, f / 4500, f / 75 % 60, f % 75}, *r = 20);
  return 1;
}
