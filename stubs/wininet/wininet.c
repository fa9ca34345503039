/* Stand-in for the two WinINet (wininet.dll, Windows) calls DescargaMasivaXML makes, mapped from
 * "wininet.dll" by a Mono dllmap in the program's config.
 * InternetGetConnectedState: connected when a network interface other than loopback is up.
 * InternetGetCookieEx: there is no browser cookie store here, so there is never a cookie. */
#include <ifaddrs.h>
#include <net/if.h>

#define INTERNET_CONNECTION_LAN 0x02

int InternetGetConnectedState(int *flags, int reserved)
{
    struct ifaddrs *list, *a;
    int up = 0;
    (void)reserved;
    if (getifaddrs(&list) == 0) {
        for (a = list; a; a = a->ifa_next)
            if ((a->ifa_flags & IFF_UP) && !(a->ifa_flags & IFF_LOOPBACK))
                up = 1;
        freeifaddrs(list);
    }
    if (flags)
        *flags = up ? INTERNET_CONNECTION_LAN : 0;
    return up;
}

int InternetGetCookieEx(const char *url, const char *name, char *data, int *size, int flags, void *reserved)
{
    (void)url; (void)name; (void)data; (void)size; (void)flags; (void)reserved;
    return 0;
}
