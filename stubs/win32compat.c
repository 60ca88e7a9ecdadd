/*
 * Stands in for the Windows DLLs the program calls through Declare / DllImport
 * (user32, kernel32, shell32, ole32) when it runs under Mono on Linux.
 * src/App.config maps those library names here with <dllmap>; the build
 * (target BuildWin32Compat in src/EasyMediaSelection.vbproj) compiles this file
 * with gcc into libwin32compat.so beside the exe.
 *
 * Under Mono a Declare's ByVal String and an Auto/Ansi struct string arrive as
 * UTF-8 char*, so the "W" entry points take char* as well.
 */
#define _GNU_SOURCE
#include <errno.h>
#include <limits.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>
#include <dirent.h>
#include <fcntl.h>
#include <unistd.h>
#include <sys/stat.h>

typedef int BOOL;

/* ---------------- user32: window locking, messages, cursor ---------------- */

/* Window locking has nothing to do here: it reports success. */
BOOL LockWindowUpdate(void *hWndLock) { (void)hWndLock; return 1; }

/* Messages (WM_VSCROLL from the folder tree drag) are accepted and answered with 0. */
intptr_t SendMessage(void *hWnd, int msg, intptr_t wParam, intptr_t *lParam)
{ (void)hWnd; (void)msg; (void)wParam; (void)lParam; return 0; }

/* The cursor position is kept here: GetCursorPos reports what SetCursorPos set. */
typedef struct { int x, y; } POINT;
static POINT cursorPos;

BOOL SetCursorPos(int x, int y) { cursorPos.x = x; cursorPos.y = y; return 1; }
BOOL GetCursorPos(POINT *p) { if (!p) return 0; *p = cursorPos; return 1; }

#define MOUSEEVENTF_MOVE 0x1
#define MOUSEEVENTF_ABSOLUTE 0x8000
/* Button presses go nowhere; a relative move shifts the kept position. */
void mouse_event(unsigned int dwFlags, unsigned int dx, unsigned int dy, unsigned int dwData, unsigned int dwExtraInfo)
{
    (void)dwData; (void)dwExtraInfo;
    if ((dwFlags & MOUSEEVENTF_MOVE) && !(dwFlags & MOUSEEVENTF_ABSOLUTE)) {
        cursorPos.x += (int)dx;
        cursorPos.y += (int)dy;
    }
}

/* ---------------- file helpers shared by MoveFileW and SHFileOperation ---------------- */

static int copyFile(const char *from, const char *to)
{
    struct stat st;
    if (stat(from, &st) != 0) return -1;
    int in = open(from, O_RDONLY);
    if (in < 0) return -1;
    int out = open(to, O_WRONLY | O_CREAT | O_TRUNC, st.st_mode & 07777);
    if (out < 0) { close(in); return -1; }
    char buf[65536];
    ssize_t n;
    int rc = 0;
    while ((n = read(in, buf, sizeof buf)) > 0) {
        if (write(out, buf, (size_t)n) != n) { rc = -1; break; }
    }
    if (n < 0) rc = -1;
    close(in);
    if (close(out) != 0) rc = -1;
    return rc;
}

static int copyTree(const char *from, const char *to)
{
    struct stat st;
    if (lstat(from, &st) != 0) return -1;
    if (!S_ISDIR(st.st_mode)) return copyFile(from, to);
    if (mkdir(to, st.st_mode & 07777) != 0 && errno != EEXIST) return -1;
    DIR *d = opendir(from);
    if (!d) return -1;
    struct dirent *e;
    int rc = 0;
    while (rc == 0 && (e = readdir(d)) != NULL) {
        if (!strcmp(e->d_name, ".") || !strcmp(e->d_name, "..")) continue;
        char f[PATH_MAX], t[PATH_MAX];
        snprintf(f, sizeof f, "%s/%s", from, e->d_name);
        snprintf(t, sizeof t, "%s/%s", to, e->d_name);
        rc = copyTree(f, t);
    }
    closedir(d);
    return rc;
}

static int removeTree(const char *path)
{
    struct stat st;
    if (lstat(path, &st) != 0) return -1;
    if (!S_ISDIR(st.st_mode)) return unlink(path);
    DIR *d = opendir(path);
    if (!d) return -1;
    struct dirent *e;
    int rc = 0;
    while (rc == 0 && (e = readdir(d)) != NULL) {
        if (!strcmp(e->d_name, ".") || !strcmp(e->d_name, "..")) continue;
        char f[PATH_MAX];
        snprintf(f, sizeof f, "%s/%s", path, e->d_name);
        rc = removeTree(f);
    }
    closedir(d);
    return rc == 0 ? rmdir(path) : rc;
}

/* rename, or copy and remove when the target is on another file system */
static int moveTree(const char *from, const char *to)
{
    if (rename(from, to) == 0) return 0;
    if (errno != EXDEV) return -1;
    if (copyTree(from, to) != 0) return -1;
    return removeTree(from);
}

/* ---------------- kernel32 ---------------- */

/* Renames or moves a file or folder; fails when the target already exists. */
BOOL MoveFileW(const char *lpExistingFileName, const char *lpNewFileName)
{
    struct stat st;
    if (!lpExistingFileName || !lpNewFileName) { errno = EINVAL; return 0; }
    if (lstat(lpNewFileName, &st) == 0) { errno = EEXIST; return 0; }
    return moveTree(lpExistingFileName, lpNewFileName) == 0;
}

/* ---------------- shell32: file operations ---------------- */

#define FO_MOVE 1
#define FO_COPY 2
#define FO_DELETE 3
#define FO_RENAME 4
#define FOF_ALLOWUNDO 0x40

typedef struct {
    void *hwnd;
    unsigned int wFunc;
    const char *pFrom;
    const char *pTo;
    unsigned short fFlags;
    BOOL fAnyOperationsAborted;
    void *hNameMappings;
    const char *lpszProgressTitle;
} SHFILEOPSTRUCT;

static void trashDir(char *out, size_t size)
{
    const char *dataHome = getenv("XDG_DATA_HOME");
    if (dataHome && *dataHome) snprintf(out, size, "%s/Trash", dataHome);
    else snprintf(out, size, "%s/.local/share/Trash", getenv("HOME") ? getenv("HOME") : ".");
}

static void mkdirs(const char *path)
{
    char p[PATH_MAX];
    snprintf(p, sizeof p, "%s", path);
    for (char *s = p + 1; *s; s++) {
        if (*s == '/') { *s = 0; mkdir(p, 0700); *s = '/'; }
    }
    mkdir(p, 0700);
}

/* Moves a file or folder into the user's trash (freedesktop.org layout). */
static int moveToTrash(const char *path)
{
    char abs[PATH_MAX];
    if (!realpath(path, abs)) return -1;

    char trash[PATH_MAX], files[PATH_MAX], info[PATH_MAX];
    trashDir(trash, sizeof trash);
    snprintf(files, sizeof files, "%s/files", trash);
    snprintf(info, sizeof info, "%s/info", trash);
    mkdirs(files);
    mkdirs(info);

    const char *base = strrchr(abs, '/');
    base = base ? base + 1 : abs;

    /* a free name: "name", "name.2", "name.3", ... claimed by creating its .trashinfo */
    char name[NAME_MAX + 16], infoPath[PATH_MAX];
    FILE *fi = NULL;
    for (int n = 1; n < 10000 && !fi; n++) {
        if (n == 1) snprintf(name, sizeof name, "%s", base);
        else snprintf(name, sizeof name, "%s.%d", base, n);
        snprintf(infoPath, sizeof infoPath, "%s/%s.trashinfo", info, name);
        int fd = open(infoPath, O_WRONLY | O_CREAT | O_EXCL, 0600);
        if (fd >= 0) fi = fdopen(fd, "w");
    }
    if (!fi) return -1;

    char date[32];
    time_t now = time(NULL);
    strftime(date, sizeof date, "%Y-%m-%dT%H:%M:%S", localtime(&now));
    fputs("[Trash Info]\nPath=", fi);
    for (const unsigned char *c = (const unsigned char *)abs; *c; c++) {
        if ((*c >= 'A' && *c <= 'Z') || (*c >= 'a' && *c <= 'z') || (*c >= '0' && *c <= '9') || strchr("/-_.~", *c))
            fputc(*c, fi);
        else
            fprintf(fi, "%%%02X", *c);
    }
    fprintf(fi, "\nDeletionDate=%s\n", date);
    fclose(fi);

    char target[PATH_MAX];
    snprintf(target, sizeof target, "%s/%s", files, name);
    if (moveTree(abs, target) != 0) { unlink(infoPath); return -1; }
    return 0;
}

/* the target of one source: into pTo when pTo is a folder, else pTo itself */
static void targetFor(const char *src, const char *to, char *out, size_t size)
{
    struct stat st;
    if (stat(to, &st) == 0 && S_ISDIR(st.st_mode)) {
        const char *base = strrchr(src, '/');
        snprintf(out, size, "%s/%s", to, base ? base + 1 : src);
    } else {
        snprintf(out, size, "%s", to);
    }
}

/*
 * Does the move, copy, rename or delete it is given; returns 0 on success.
 * pFrom and pTo are NUL-separated lists on Windows, but Mono marshals a string
 * only up to its first NUL, so one name of each arrives (the program sends one).
 */
int SHFileOperation(SHFILEOPSTRUCT *op)
{
    if (!op || !op->pFrom || !*op->pFrom) return EINVAL;
    op->fAnyOperationsAborted = 0;
    const char *from = op->pFrom, *to = op->pTo;
    char target[PATH_MAX];
    int rc;
    switch (op->wFunc) {
    case FO_DELETE:
        rc = (op->fFlags & FOF_ALLOWUNDO) ? moveToTrash(from) : removeTree(from);
        break;
    case FO_MOVE:
    case FO_COPY:
    case FO_RENAME:
        if (!to || !*to) return EINVAL;
        if (op->wFunc == FO_RENAME) snprintf(target, sizeof target, "%s", to);
        else targetFor(from, to, target, sizeof target);
        rc = op->wFunc == FO_COPY ? copyTree(from, target) : moveTree(from, target);
        break;
    default:
        return EINVAL;
    }
    return rc == 0 ? 0 : (errno ? errno : 1);
}

/* ---------------- shell32: properties sheet ---------------- */

typedef struct {
    unsigned int cbSize;
    unsigned int fMask;
    void *hwnd;
    const char *lpVerb;
    const char *lpFile;
    const char *lpParameters;
    const char *lpDirectory;
    int nShow;
    void *hInstApp;
    void *lpIDList;
    const char *lpClass;
    void *hkeyClass;
    unsigned int dwHotKey;
    void *hIcon;
    void *hProcess;
} SHELLEXECUTEINFO;

/* There is no shell to show a sheet: the verb and path it was asked for go to standard output. */
BOOL ShellExecuteEx(SHELLEXECUTEINFO *info)
{
    if (!info || !info->lpFile) return 0;
    printf("%s: %s\n", info->lpVerb ? info->lpVerb : "open", info->lpFile);
    fflush(stdout);
    return 1;
}

/* ---------------- shell32 / ole32: folder dialog ---------------- */

/*
 * The folder dialog answers as a user who accepts its starting folder, the home
 * folder. The returned ID list is a small token, and SHGetPathFromIDList reads
 * the path kept for it.
 */
static char chosenFolder[PATH_MAX];

void *SHBrowseForFolderW(void *lpbi)
{
    (void)lpbi;
    const char *home = getenv("HOME");
    snprintf(chosenFolder, sizeof chosenFolder, "%s", home && *home ? home : "/");
    return (void *)1;
}

/* Writes the path into the caller's buffer (MAX_PATH long, as the program passes it). */
int SHGetPathFromIDList(void *pidl, char *pszPath)
{
    if (pidl != (void *)1 || !pszPath) return 0;
    snprintf(pszPath, 260, "%s", chosenFolder);
    return 1;
}

/* The ID list is a token, nothing to free. */
void CoTaskMemFree(void *hMem) { (void)hMem; }
