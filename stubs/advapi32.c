/* Stand-in for the advapi32 calls on the path of 003 AccountLookup.vb GetAccountName, answering from this
 * machine's own accounts:
 *  - ConvertStringSidToSid: parses "S-1-<authority>-<sub-authority>..." into a SID laid out as on Windows (revision,
 *    count, 6-byte big-endian authority, 32-bit sub-authorities), allocated with malloc (the caller frees it with
 *    Marshal.FreeHGlobal); FALSE and error 1337 (ERROR_INVALID_SID) for any other text.
 *  - LookupAccountSid: the SID's last sub-authority (its RID) is taken as a uid, else as a gid: the account is that
 *    user of /etc/passwd (SID_NAME_USE 1, user), else that group of /etc/group (2, group); the domain is this
 *    machine's host name, as for a Windows local account. Error 1332 (ERROR_NONE_MAPPED) when neither exists,
 *    122 (ERROR_INSUFFICIENT_BUFFER) with the sizes needed when a buffer is too small.
 * AccountLookup's fallback (AllocateAndInitializeSid, ConvertSidToStringSid, FreeSid) runs only when
 * ConvertStringSidToSid is missing, so it has no stand-in. Strings are char (CharSet.Auto is UTF-8 on Mono). */
#include <ctype.h>
#include <errno.h>
#include <grp.h>
#include <pwd.h>
#include <stdint.h>
#include <stdlib.h>
#include <string.h>
#include <unistd.h>

typedef struct {
    uint8_t revision, count, authority[6];
    uint32_t sub[];
} SID;

int ConvertStringSidToSid(const char *text, SID **sid)
{
    uint32_t sub[15];
    int n = 0;
    char *end;
    unsigned long long authority, value;
    if (!text || strncmp(text, "S-1-", 4) || !isdigit((unsigned char)text[4]))
        goto invalid;
    text += 4;
    authority = strncmp(text, "0x", 2) ? strtoull(text, &end, 10) : strtoull(text + 2, &end, 16);
    if (authority >> 48)
        goto invalid;
    while (*end == '-' && n < 15 && isdigit((unsigned char)end[1])) {
        value = strtoull(end + 1, &end, 10);
        if (value > UINT32_MAX)
            goto invalid;
        sub[n++] = (uint32_t)value;
    }
    if (*end)
        goto invalid;
    *sid = malloc(sizeof **sid + n * sizeof sub[0]);
    (*sid)->revision = 1;
    (*sid)->count = n;
    for (int i = 0; i < 6; i++)
        (*sid)->authority[i] = authority >> (40 - 8 * i);
    memcpy((*sid)->sub, sub, n * sizeof sub[0]);
    return 1;
invalid:
    errno = 1337;
    return 0;
}

int LookupAccountSid(const char *systemName, const SID *sid, char *name, uint32_t *cchName, char *domain,
                     uint32_t *cchDomain, int32_t *use)
{
    const char *account = NULL;
    char host[256] = "";
    int type = 0;
    if (sid && sid->revision == 1 && sid->count) {
        struct passwd *pw = getpwuid(sid->sub[sid->count - 1]);
        struct group *gr = pw ? NULL : getgrgid(sid->sub[sid->count - 1]);
        account = pw ? pw->pw_name : gr ? gr->gr_name : NULL;
        type = pw ? 1 : 2;
    }
    if (!account) {
        errno = 1332;
        return 0;
    }
    gethostname(host, sizeof host - 1);
    size_t nameLen = strlen(account), domainLen = strlen(host);
    if (*cchName <= nameLen || *cchDomain <= domainLen) {
        *cchName = nameLen + 1;
        *cchDomain = domainLen + 1;
        errno = 122;
        return 0;
    }
    memcpy(name, account, nameLen + 1);
    memcpy(domain, host, domainLen + 1);
    *cchName = nameLen;
    *cchDomain = domainLen;
    *use = type;
    return 1;
}
