/* Stand-in for the Windows network calls EvmeRix's clsNorvivexNetUtils makes (mpr.dll, netapi32.dll and
 * the BSTR calls of oleaut32.dll), which Linux lacks. Admin shares aren't had here: a server's share is
 * a folder on this machine, so connecting to it always succeeds; there is no network browser, so server
 * enumeration answers ERROR_NO_BROWSER_SERVERS_FOUND. Mono maps the DLL names to this library through
 * EvmeRix.dll.config. BSTRs live below 4 GB because the callers keep pointers in 32-bit Integers. */
#define _GNU_SOURCE
#include <stdint.h>
#include <string.h>
#include <sys/mman.h>

#define NO_ERROR 0
#define ERROR_BAD_NET_NAME 67
#define ERROR_NOT_CONNECTED 2250
#define ERROR_NO_BROWSER_SERVERS_FOUND 6118

typedef uint16_t wchar16;

/* WNetCancelConnectionW: nothing is ever connected, so there is nothing to cancel. */
uint32_t WNetCancelConnectionW(const wchar16 *name, int32_t force) { return ERROR_NOT_CONNECTED; }

/* NETRESOURCE as the callers lay it out: four 32-bit fields, then 32-bit string pointers (BSTRs). */
typedef struct { uint32_t scope, type, displayType, usage; int32_t localName, remoteName, comment, provider; } NETRESOURCE32;

/* WNetUseConnectionW: a remote name must be a UNC name (\\server...), else ERROR_BAD_NET_NAME; the
 * share is a local folder, so the connection needs no login and succeeds. */
uint32_t WNetUseConnectionW(int32_t hwnd, NETRESOURCE32 *netResource, int32_t user, int32_t password, uint32_t flags,
                            int32_t accessName, uint32_t *bufferSize, uint32_t *result)
{
    const wchar16 *remote = netResource ? (const wchar16 *)(uintptr_t)(uint32_t)netResource->remoteName : 0;
    if (!remote || remote[0] != '\\' || remote[1] != '\\') return ERROR_BAD_NET_NAME;
    if (result) *result = 0;
    return NO_ERROR;
}

/* NetServerEnum: no browser service runs here; nothing is returned in *buffer. */
int32_t NetServerEnum(const char *servername, int32_t level, int32_t *buffer, int32_t prefmaxlen,
                      int32_t *entriesread, int32_t *totalentries, int32_t servertype, const char *domain,
                      int32_t resume)
{
    if (buffer) *buffer = 0;
    if (entriesread) *entriesread = 0;
    if (totalentries) *totalentries = 0;
    return ERROR_NO_BROWSER_SERVERS_FOUND;
}

int32_t NetApiBufferFree(int32_t buffer) { return NO_ERROR; }

/* SysAllocString: a BSTR (byte length, UTF-16 text, terminating zero) in memory below 4 GB. */
int32_t SysAllocString(const wchar16 *s)
{
    if (!s) return 0;
    size_t n = 0;
    while (s[n]) n++;
    size_t size = sizeof(uint32_t) * 2 + (n + 1) * sizeof(wchar16);
    char *p = mmap(NULL, size, PROT_READ | PROT_WRITE, MAP_PRIVATE | MAP_ANONYMOUS | MAP_32BIT, -1, 0);
    if (p == MAP_FAILED) return 0;
    ((uint32_t *)p)[0] = (uint32_t)size;                 /* kept for SysFreeString */
    ((uint32_t *)p)[1] = (uint32_t)(n * sizeof(wchar16)); /* the BSTR's length prefix */
    memcpy(p + 8, s, (n + 1) * sizeof(wchar16));
    return (int32_t)(uintptr_t)(p + 8);
}

void SysFreeString(int32_t bstr)
{
    if (!bstr) return;
    char *p = (char *)(uintptr_t)(uint32_t)bstr - 8;
    munmap(p, ((uint32_t *)p)[0]);
}
