/* Stand-in for ole32's CoCreateInstance as Mono's COM interop calls it: Mono loads libole32.so (found through
 * LD_LIBRARY_PATH) to create a [ComImport] class or a Type.GetTypeFromCLSID type. It creates the two classes the
 * product uses, each a C object with its interfaces' vtables in the Windows SDK order (shobjidl.h, oleidl.h, objidl.h):
 *  - the shell's progress dialog ProgressDialogClass (002 Snippets/System/Windows/Forms/Interops/Forms.Interops.cs,
 *    called by ProgressDialog.cs), CLSID F8383852-FCD3-11D1-A6B9-006097DF5BD4, with IProgressDialog and IOleWindow.
 *    The dialog is a host's window that can't be had here: the object writes what it is told to the stub log, as the
 *    window would show it, has no window and is never cancelled. Argument types are those Forms.Interops.cs marshals
 *    on 64-bit Mono: int window and module handles; SetProgress64's decimals come as Mono's decimal itself (its
 *    MarshalAs Currency is not applied), not as Windows' 64-bit integers.
 *  - the shell link object (ShellLink, CLSID 00021401-0000-0000-C000-000000000046) that 002 ShellShortcut.cs creates
 *    to read a shortcut's target (the Junk Files Cleaner's invalid shortcut and Start Menu checks); see below. */
#include <iconv.h>
#include <stddef.h>
#include <stdint.h>
#include <string.h>
#include "stublog.h"

typedef struct { uint32_t d1; uint16_t d2, d3; uint8_t d4[8]; } GUID;
typedef int32_t HRESULT;
typedef struct { uint32_t flags, hi, lo, mid; } Decimal;  /* sign and scale in flags; 96-bit mantissa hi:mid:lo */

static const GUID CLSID_ProgressDialog = {0xF8383852, 0xFCD3, 0x11D1, {0xA6, 0xB9, 0x00, 0x60, 0x97, 0xDF, 0x5B, 0xD4}};
static const GUID IID_IUnknown = {0x00000000, 0x0000, 0x0000, {0xC0, 0, 0, 0, 0, 0, 0, 0x46}};
static const GUID IID_IOleWindow = {0x00000114, 0x0000, 0x0000, {0xC0, 0, 0, 0, 0, 0, 0, 0x46}};
static const GUID IID_IProgressDialog = {0xEBBC7C04, 0x315E, 0x11D2, {0xB6, 0x2F, 0x00, 0xC0, 0x4F, 0x8E, 0xDB, 0x4C}};
static const GUID CLSID_ShellLink = {0x00021401, 0x0000, 0x0000, {0xC0, 0, 0, 0, 0, 0, 0, 0x46}};
static const GUID IID_IShellLinkA = {0x000214EE, 0x0000, 0x0000, {0xC0, 0, 0, 0, 0, 0, 0, 0x46}};
static const GUID IID_IPersistFile = {0x0000010B, 0x0000, 0x0000, {0xC0, 0, 0, 0, 0, 0, 0, 0x46}};

#define S_OK 0
#define E_NOTIMPL ((HRESULT)0x80004001)
#define E_NOINTERFACE ((HRESULT)0x80004002)
#define E_FAIL ((HRESULT)0x80004005)
#define CLASS_E_NOAGGREGATION ((HRESULT)0x80040110)
#define REGDB_E_CLASSNOTREG ((HRESULT)0x80040154)

typedef struct Dialog {
    const void *progress;  /* IUnknown, IProgressDialog */
    const void *window;    /* IOleWindow */
    int refs;
} Dialog;

static Dialog *from_window(void *self) { return (Dialog *)((char *)self - offsetof(Dialog, window)); }

static const char *text(const uint16_t *s, char *out, size_t size)
{
    size_t n = 0;
    out[0] = 0;
    while (s && s[n])
        n++;
    if (s) {
        char *in = (char *)s, *o = out;
        size_t inleft = n * 2, outleft = size - 1;
        iconv_t cd = iconv_open("UTF-8", "UTF-16LE");
        iconv(cd, &in, &inleft, &o, &outleft);
        iconv_close(cd);
        *o = 0;
    }
    return out;
}

/* The decimal as text (mantissas up to 64 bits, as the progress counts are). */
static const char *number(Decimal d, char *out, size_t size)
{
    int scale = d.flags >> 16 & 0xFF, n = snprintf(out, size, "%s%0*llu", d.flags >> 31 ? "-" : "", scale + 1,
                                                 (unsigned long long)d.mid << 32 | d.lo);
    if (scale) {
        memmove(out + n - scale + 1, out + n - scale, scale + 1);
        out[n - scale] = '.';
    }
    return out;
}

static HRESULT QueryInterface(Dialog *d, const GUID *iid, void **out)
{
    if (!memcmp(iid, &IID_IUnknown, sizeof *iid) || !memcmp(iid, &IID_IProgressDialog, sizeof *iid))
        *out = &d->progress;
    else if (!memcmp(iid, &IID_IOleWindow, sizeof *iid))
        *out = &d->window;
    else {
        *out = NULL;
        return E_NOINTERFACE;
    }
    d->refs++;
    return S_OK;
}

static uint32_t AddRef(Dialog *d) { return ++d->refs; }

static uint32_t Release(Dialog *d)
{
    if (--d->refs)
        return d->refs;
    free(d);
    return 0;
}

static HRESULT StartProgressDialog(Dialog *d, int32_t hwndParent, void *punkEnableModless, uint32_t flags, void *r)
{
    stub_log("IProgressDialog.StartProgressDialog\thwndParent=%d\tdwFlags=0x%x", hwndParent, flags);
    return S_OK;
}

static HRESULT StopProgressDialog(Dialog *d)
{
    stub_log("IProgressDialog.StopProgressDialog");
    return S_OK;
}

static HRESULT SetTitle(Dialog *d, const uint16_t *title)
{
    char buf[4096];
    stub_log("IProgressDialog.SetTitle\t%s", text(title, buf, sizeof buf));
    return S_OK;
}

static HRESULT SetAnimation(Dialog *d, int32_t hInstAnimation, int32_t idAnimation)
{
    stub_log("IProgressDialog.SetAnimation\thInstAnimation=%d\tidAnimation=%d", hInstAnimation, idAnimation);
    return S_OK;
}

static int32_t HasUserCancelled(Dialog *d) { return 0; }

static HRESULT SetProgress(Dialog *d, uint32_t completed, uint32_t total)
{
    stub_log("IProgressDialog.SetProgress\t%u\t%u", completed, total);
    return S_OK;
}

static HRESULT SetProgress64(Dialog *d, Decimal completed, Decimal total)
{
    char a[64], b[64];
    stub_log("IProgressDialog.SetProgress64\t%s\t%s", number(completed, a, sizeof a), number(total, b, sizeof b));
    return S_OK;
}

static HRESULT SetLine(Dialog *d, uint32_t line, const uint16_t *s, int32_t compactPath, void *r)
{
    char buf[4096];
    stub_log("IProgressDialog.SetLine\t%u\t%s", line, text(s, buf, sizeof buf));
    return S_OK;
}

static HRESULT SetCancelMsg(Dialog *d, const uint16_t *s, void *r)
{
    char buf[4096];
    stub_log("IProgressDialog.SetCancelMsg\t%s", text(s, buf, sizeof buf));
    return S_OK;
}

static HRESULT Timer(Dialog *d, uint32_t action, void *r)
{
    stub_log("IProgressDialog.Timer\t%u", action);
    return S_OK;
}

static HRESULT OleQueryInterface(void *self, const GUID *iid, void **out) { return QueryInterface(from_window(self), iid, out); }
static uint32_t OleAddRef(void *self) { return AddRef(from_window(self)); }
static uint32_t OleRelease(void *self) { return Release(from_window(self)); }

/* The dialog has no window here. */
static HRESULT GetWindow(void *self, int32_t *hwnd)
{
    *hwnd = 0;
    return E_FAIL;
}

static HRESULT ContextSensitiveHelp(void *self, int32_t enterMode) { return E_NOTIMPL; }

static const void *progress_vtbl[] = {QueryInterface, AddRef, Release, StartProgressDialog, StopProgressDialog,
                                      SetTitle, SetAnimation, HasUserCancelled, SetProgress, SetProgress64, SetLine,
                                      SetCancelMsg, Timer};
static const void *window_vtbl[] = {OleQueryInterface, OleAddRef, OleRelease, GetWindow, ContextSensitiveHelp};

/* The shell link object, as ShellShortcut uses it (ShellLinkInterop.IShellLinkA and ShellLinkInterop.IPersistFile in 002 ShellLinkInterop.cs):
 * IPersistFile::Load reads the .lnk file (MS-SHLLINK: the 76-byte header, LinkFlags at offset 20; the
 * LinkTargetIDList, skipped; the LinkInfo's LocalBasePath and CommonPathSuffix, in the file's ANSI bytes) and
 * IShellLinkA::GetPath gives that target path, empty when the link has none. Nothing else is called: the other
 * methods answer E_NOTIMPL. */
typedef struct Link {
    const void *link;     /* IUnknown, IShellLinkA */
    const void *persist;  /* IPersistFile */
    int refs;
    char path[4096];
} Link;

#define HasLinkTargetIDList 0x1
#define HasLinkInfo 0x2
#define VolumeIDAndLocalBasePath 0x1

static Link *from_persist(void *self) { return (Link *)((char *)self - offsetof(Link, persist)); }

static uint32_t u32(const unsigned char *p) { return p[0] | p[1] << 8 | p[2] << 16 | (uint32_t)p[3] << 24; }

static HRESULT LinkQueryInterface(Link *l, const GUID *iid, void **out)
{
    if (!memcmp(iid, &IID_IUnknown, sizeof *iid) || !memcmp(iid, &IID_IShellLinkA, sizeof *iid))
        *out = &l->link;
    else if (!memcmp(iid, &IID_IPersistFile, sizeof *iid))
        *out = &l->persist;
    else {
        *out = NULL;
        return E_NOINTERFACE;
    }
    l->refs++;
    return S_OK;
}

static uint32_t LinkAddRef(Link *l) { return ++l->refs; }

static uint32_t LinkRelease(Link *l)
{
    if (--l->refs)
        return l->refs;
    free(l);
    return 0;
}

static HRESULT NotImplemented(void *self) { return E_NOTIMPL; }

/* The find data (WIN32_FIND_DATAA, 320 bytes) is zeroed: the caller reads none of it. */
static HRESULT GetPath(Link *l, char *file, int32_t cch, void *findData, uint32_t flags)
{
    if (findData)
        memset(findData, 0, 320);
    if (cch > 0)
        snprintf(file, cch, "%s", l->path);
    return S_OK;
}

static HRESULT PersistQueryInterface(void *self, const GUID *iid, void **out)
{
    return LinkQueryInterface(from_persist(self), iid, out);
}
static uint32_t PersistAddRef(void *self) { return LinkAddRef(from_persist(self)); }
static uint32_t PersistRelease(void *self) { return LinkRelease(from_persist(self)); }

/* The NUL-ended string at the given offset of the LinkInfo, "" when the offset lies outside it. */
static const char *link_info_string(const unsigned char *info, uint32_t offset)
{
    return offset < u32(info) ? (const char *)info + offset : "";
}

static HRESULT Load(void *self, const uint16_t *fileName, uint32_t mode)
{
    Link *l = from_persist(self);
    char name[4096];
    unsigned char data[65537];
    FILE *f = fopen(text(fileName, name, sizeof name), "rb");
    size_t n = f ? fread(data, 1, sizeof data - 1, f) : 0, at = 76;
    if (f)
        fclose(f);
    data[n] = 0;  /* every string read below ends by the end of the data */
    l->path[0] = 0;
    if (n < at || u32(data) != 76 || memcmp(data + 4, &CLSID_ShellLink, 16))
        return E_FAIL;
    uint32_t flags = u32(data + 20);
    if (flags & HasLinkTargetIDList)
        at += 2 + (data[at] | data[at + 1] << 8);
    const unsigned char *info = data + at;
    if (!(flags & HasLinkInfo))
        return S_OK;
    if (at + 28 > n || at + u32(info) > n)
        return E_FAIL;
    if (u32(info + 8) & VolumeIDAndLocalBasePath)  /* LinkInfoFlags */
        snprintf(l->path, sizeof l->path, "%s%s", link_info_string(info, u32(info + 16)),
                 link_info_string(info, u32(info + 24)));
    return S_OK;
}

static const void *link_vtbl[] = {LinkQueryInterface, LinkAddRef, LinkRelease, GetPath, NotImplemented,
                                  NotImplemented, NotImplemented, NotImplemented, NotImplemented, NotImplemented,
                                  NotImplemented, NotImplemented, NotImplemented, NotImplemented, NotImplemented,
                                  NotImplemented, NotImplemented, NotImplemented, NotImplemented, NotImplemented,
                                  NotImplemented};
static const void *persist_vtbl[] = {PersistQueryInterface, PersistAddRef, PersistRelease, NotImplemented,
                                     NotImplemented, Load, NotImplemented, NotImplemented, NotImplemented};

HRESULT CoCreateInstance(const GUID *clsid, void *outer, uint32_t context, const GUID *iid, void **out)
{
    int link = !memcmp(clsid, &CLSID_ShellLink, sizeof *clsid);
    *out = NULL;
    if (!link && memcmp(clsid, &CLSID_ProgressDialog, sizeof *clsid))
        return REGDB_E_CLASSNOTREG;
    if (outer)
        return CLASS_E_NOAGGREGATION;
    if (link) {
        Link *l = calloc(1, sizeof *l);
        l->link = link_vtbl;
        l->persist = persist_vtbl;
        HRESULT hr = LinkQueryInterface(l, iid, out);
        if (hr)
            free(l);
        return hr;
    }
    Dialog *d = calloc(1, sizeof *d);
    d->progress = progress_vtbl;
    d->window = window_vtbl;
    HRESULT hr = QueryInterface(d, iid, out);
    if (hr)
        free(d);
    return hr;
}
