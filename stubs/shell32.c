/* Stand-in for the Windows shell32.dll functions that the product's jobs call, built as libshell32.so and reached
 * through the dllmap entries of the program's .config:
 *  - SHFileOperationA (002 Snippets/System/IO/FileOperate.cs, 004 ShellFileOperations.vb): FO_DELETE deletes for
 *    real; with FOF_ALLOWUNDO it moves the item into the Recycle Bin of this machine; FO_MOVE and FO_COPY move or
 *    copy into pTo (into it when it is a folder, as the shell does), replacing what is there (FOF_NOCONFIRMATION).
 *  - SHEmptyRecycleBin (002 RecycleBinNative.cs): empties that Recycle Bin.
 *  - ShellExecuteEx (002 Snippets/System/IO/ShellExecute.cs, ShellLauncher.cs): the window it would open (the
 *    file's program, its Properties sheet) can't be had here, so it writes what was asked to the stub log and
 *    answers from the input: FALSE for a missing file or a verb other than open/properties.
 *  - SHGetFileInfo (001 IconHelper.cs ExtractFileIconToFile: the Junk Files Cleaner's drive list and result rows, the
 *    Duplicate Files Finder's drive list; 004 IconExtractor.vb): a blank icon of the size asked; see below.
 * The Recycle Bin is the user's freedesktop trash, $XDG_DATA_HOME/Trash (default ~/.local/share/Trash): the item
 * goes to files/, its original path and deletion date to info/<name>.trashinfo. An item on another file system
 * is copied there and then deleted.
 * The structures are laid out as the callers marshal them on 64-bit Mono (int window handles, 4-byte BOOL), not as
 * the Windows SDK declares them. Errors come back as Win32 codes: 2 not found, 5 access denied, else 0x402. */
#define _GNU_SOURCE
#include <ctype.h>
#include <dirent.h>
#include <dlfcn.h>
#include <fcntl.h>
#include <ftw.h>
#include <limits.h>
#include <stdint.h>
#include <string.h>
#include <strings.h>
#include <sys/stat.h>
#include <time.h>
#include <unistd.h>
#include "stublog.h"

#define FO_MOVE 1
#define FO_COPY 2
#define FO_DELETE 3
#define FOF_ALLOWUNDO 0x40

typedef struct {
    int32_t hWnd, wFunc;
    const char *pFrom, *pTo;    /* pFrom: a list of paths, each ended by a NUL, the list by another */
    int16_t fFlags;
    int32_t fAborted, hNameMaps;
    const char *sProgress;
} SHFILEOPSTRUCT;

typedef struct {
    int32_t cbSize, fMask, hwnd;
    const char *lpVerb, *lpFile, *lpParameters, *lpDirectory;
    int32_t nShow, hInstApp, lpIDList;
    const char *lpClass;
    int32_t hkeyClass, dwHotKey, hIcon, hProcess;
} SHELLEXECUTEINFO;

static int remove_entry(const char *path, const struct stat *st, int flag, struct FTW *ftw)
{
    return remove(path);
}

static int delete_path(const char *path)
{
    return nftw(path, remove_entry, 16, FTW_DEPTH | FTW_PHYS);
}

/* Copies a file, a symbolic link or a whole folder; a folder that is there already gets the contents merged in. */
static int copy_path(const char *src, const char *dst)
{
    struct stat st;
    char buf[16384];
    ssize_t n = 0;
    if (lstat(src, &st))
        return -1;
    if (S_ISDIR(st.st_mode)) {
        DIR *dir;
        struct dirent *e;
        int r = 0;
        if ((mkdir(dst, st.st_mode & 07777) && errno != EEXIST) || !(dir = opendir(src)))
            return -1;
        while (!r && (e = readdir(dir)))
            if (strcmp(e->d_name, ".") && strcmp(e->d_name, "..")) {
                char s[PATH_MAX], d[PATH_MAX];
                snprintf(s, sizeof s, "%s/%s", src, e->d_name);
                snprintf(d, sizeof d, "%s/%s", dst, e->d_name);
                r = copy_path(s, d);
            }
        n = errno;
        closedir(dir);
        errno = n;
        return r;
    }
    unlink(dst);
    if (S_ISLNK(st.st_mode)) {
        if ((n = readlink(src, buf, sizeof buf - 1)) < 0)
            return -1;
        buf[n] = 0;
        return symlink(buf, dst);
    }
    int in = open(src, O_RDONLY), out = in < 0 ? -1 : open(dst, O_WRONLY | O_CREAT | O_TRUNC, st.st_mode & 07777);
    while (out >= 0 && (n = read(in, buf, sizeof buf)) > 0 && write(out, buf, n) == n)
        ;
    int saved = errno;
    if (in >= 0)
        close(in);
    if (out >= 0)
        close(out);
    errno = saved;
    return out < 0 || n ? -1 : 0;
}

static int move_path(const char *src, const char *dst)
{
    if (!rename(src, dst))
        return 0;
    /* another file system, or a folder onto a folder that is not empty: copied (merged), then the source deleted */
    if (errno == EXDEV || errno == ENOTEMPTY || errno == EEXIST)
        return copy_path(src, dst) ? -1 : delete_path(src);
    return -1;
}

/* The last part of a path, without trailing slashes. */
static void base_name(const char *path, char *out, size_t size)
{
    size_t end = strlen(path), start;
    while (end > 1 && path[end - 1] == '/')
        end--;
    for (start = end; start > 0 && path[start - 1] != '/'; start--)
        ;
    snprintf(out, size, "%.*s", (int)(end - start), path + start);
}

/* Where a moved or copied item lands: inside pTo when pTo is a folder, else pTo itself. */
static void target_path(const char *src, const char *to, char *out, size_t size)
{
    struct stat st;
    char name[NAME_MAX + 1];
    base_name(src, name, sizeof name);
    if (!stat(to, &st) && S_ISDIR(st.st_mode))
        snprintf(out, size, "%s/%s", to, name);
    else
        snprintf(out, size, "%s", to);
}

static void trash_dir(char *out, size_t size)
{
    const char *data = getenv("XDG_DATA_HOME");
    if (data && *data == '/')
        snprintf(out, size, "%s/Trash", data);
    else
        snprintf(out, size, "%s/.local/share/Trash", getenv("HOME") ? getenv("HOME") : "");
}

static void make_dirs(const char *path)
{
    char p[PATH_MAX];
    snprintf(p, sizeof p, "%s", path);
    for (char *s = strchr(p + 1, '/');; s = strchr(s + 1, '/')) {
        if (s)
            *s = 0;
        mkdir(p, 0700);
        if (!s)
            return;
        *s = '/';
    }
}

/* Moves the item into the trash: its info file is made first (with a name no other item has), as the spec asks. */
static int trash_path(const char *src)
{
    struct stat st;
    char trash[PATH_MAX], dir[PATH_MAX], name[NAME_MAX + 1], item[PATH_MAX], info[PATH_MAX], full[PATH_MAX];
    int fd = -1;
    if (lstat(src, &st))
        return -1;
    trash_dir(trash, sizeof trash);
    snprintf(dir, sizeof dir, "%s/files", trash);
    make_dirs(dir);
    snprintf(dir, sizeof dir, "%s/info", trash);
    make_dirs(dir);
    base_name(src, name, sizeof name);
    for (int i = 1; fd < 0; i++) {
        snprintf(item, sizeof item, i == 1 ? "%s/files/%s" : "%s/files/%s.%d", trash, name, i);
        snprintf(info, sizeof info, i == 1 ? "%s/info/%s.trashinfo" : "%s/info/%s.%d.trashinfo", trash, name, i);
        if ((fd = open(info, O_WRONLY | O_CREAT | O_EXCL, 0600)) < 0 && errno != EEXIST)
            return -1;
    }
    if (*src == '/' || !getcwd(full, sizeof full))
        full[0] = 0;
    FILE *f = fdopen(fd, "w");
    if (!f)
        return -1;
    fprintf(f, "[Trash Info]\nPath=%s%s", full, *full ? "/" : "");
    for (const unsigned char *c = (const unsigned char *)src; *c; c++)
        fprintf(f, strchr("/-_.~", *c) || (*c < 128 && isalnum(*c)) ? "%c" : "%%%02X", *c);
    char date[32];
    time_t now = time(NULL);
    strftime(date, sizeof date, "%Y-%m-%dT%H:%M:%S", localtime(&now));
    fprintf(f, "\nDeletionDate=%s\n", date);
    fclose(f);
    if (move_path(src, item)) {
        int saved = errno;
        unlink(info);
        errno = saved;
        return -1;
    }
    return 0;
}

int SHFileOperationA(SHFILEOPSTRUCT *op)
{
    char target[PATH_MAX];
    int r = 0;
    if (!op->pFrom || !*op->pFrom)
        return 0x402;
    for (const char *p = op->pFrom; *p && !r; p += strlen(p) + 1) {
        switch (op->wFunc) {
        case FO_DELETE:
            r = op->fFlags & FOF_ALLOWUNDO ? trash_path(p) : delete_path(p);
            break;
        case FO_MOVE:
        case FO_COPY:
            target_path(p, op->pTo ? op->pTo : "", target, sizeof target);
            r = op->wFunc == FO_MOVE ? move_path(p, target) : copy_path(p, target);
            break;
        default:
            errno = EINVAL;
            r = -1;
        }
    }
    op->fAborted = 0;
    return !r ? 0 : errno == ENOENT ? 2 : errno == EACCES || errno == EPERM ? 5 : 0x402;
}

/* The root path names a drive's bin on Windows; this machine has the one bin, so every call empties it. */
uint32_t SHEmptyRecycleBin(void *hwnd, const uint16_t *rootPath, uint32_t flags)
{
    char trash[PATH_MAX], dir[PATH_MAX], path[PATH_MAX];
    int r = 0;
    trash_dir(trash, sizeof trash);
    for (int i = 0; i < 2; i++) {
        snprintf(dir, sizeof dir, "%s/%s", trash, i ? "info" : "files");
        DIR *d = opendir(dir);
        struct dirent *e;
        while (d && (e = readdir(d)))
            if (strcmp(e->d_name, ".") && strcmp(e->d_name, "..")) {
                snprintf(path, sizeof path, "%s/%s", dir, e->d_name);
                r |= delete_path(path);
            }
        if (d)
            closedir(d);
    }
    return r ? 0x80004005 : 0;  /* E_FAIL : S_OK */
}

int ShellExecuteEx(SHELLEXECUTEINFO *info)
{
    const char *verb = info->lpVerb ? info->lpVerb : "";
    if (info->cbSize != sizeof *info)
        return 0;
    stub_log("ShellExecuteEx\t%s\t%s\tfMask=%d\tnShow=%d", verb, info->lpFile ? info->lpFile : "", info->fMask,
             info->nShow);
    if (*verb && strcasecmp(verb, "open") && strcasecmp(verb, "properties"))
        return 0;
    return info->lpFile && !access(info->lpFile, F_OK);
}

#define SHGFI_ICON 0x100
#define SHGFI_SMALLICON 0x1

typedef struct {
    void *hIcon;
    int32_t iIcon, dwAttributes;
    char szDisplayName[260], szTypeName[80];  /* inline, of the callers' character set (CharSet.Auto: char on Mono) */
} SHFILEINFO;

/* Stand-in for SHGetFileInfo with SHGFI_ICON, as 001 IconHelper and 004 IconExtractor ask it (with
 * SHGFI_USEFILEATTRIBUTES, so the path need not exist): the shell's icons are a host's renderer that can't be had
 * here, so the icon is a blank (transparent) one of the size asked, 16 pixels with SHGFI_SMALLICON, else 32. On Mono
 * an HICON is a libgdiplus bitmap (Icon.FromHandle copies it with GdipCreateBitmapFromHICON), so it is made with
 * libgdiplus, GDI+ being started first when the process has not started it yet. Only hIcon is written: the callers
 * ask for no names. The handle is left to the caller, as on Windows (the user32 stand-in's DestroyIcon frees it). */
uintptr_t SHGetFileInfo(const char *path, uint32_t attributes, SHFILEINFO *info, uint32_t size, uint32_t flags)
{
    static void *gdiplus;
    if (!gdiplus)
        gdiplus = dlopen("libgdiplus.so.0", RTLD_LAZY);  /* the library Mono's System.Drawing uses */
    int (*startup)(uintptr_t *, const void *, void *) = gdiplus ? dlsym(gdiplus, "GdiplusStartup") : NULL;
    int (*create)(int, int, int, int, void *, void **) = gdiplus ? dlsym(gdiplus, "GdipCreateBitmapFromScan0") : NULL;
    int px = flags & SHGFI_SMALLICON ? 16 : 32, status;
    struct { uint32_t version; void *callback; int32_t noThread, noCodecs; } input = {1};
    uintptr_t token;
    void *icon = NULL;
    if (!(flags & SHGFI_ICON) || !create || !startup)
        return 0;
    if ((status = create(px, px, 0, 0x26200A /* PixelFormat32bppARGB */, NULL, &icon)) == 18 /* not started */
        && !startup(&token, &input, NULL))
        status = create(px, px, 0, 0x26200A, NULL, &icon);
    if (status)
        return 0;
    info->hIcon = icon;
    return 1;
}
