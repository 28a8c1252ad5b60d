/*
 * Stand-in for Windows' Iphlpapi.dll, which Linux lacks: only SendARP, which NotifyClient's
 * GetMac.Get_Mac calls. Built to libIphlpapi.so beside App.exe. It answers with the hardware
 * address of this machine's interface that holds the asked IPv4 address, and fails as SendARP
 * does for any other address. It sends nothing on the network.
 */
#include <ifaddrs.h>
#include <netinet/in.h>
#include <netpacket/packet.h>
#include <stdint.h>
#include <string.h>
#include <sys/socket.h>

#define ERROR_BAD_NET_NAME 67
#define ERROR_BUFFER_OVERFLOW 111

/* DestIP is an IPv4 address in network byte order, as Get_Mac builds it. */
unsigned int SendARP(uint32_t DestIP, uint32_t SrcIP, unsigned char *pMacAddr, uint32_t *PhyAddrLen)
{
    struct ifaddrs *all, *a, *b;
    unsigned int result = ERROR_BAD_NET_NAME;

    (void)SrcIP;
    if (getifaddrs(&all) != 0)
        return result;
    for (a = all; a != NULL && result == ERROR_BAD_NET_NAME; a = a->ifa_next) {
        if (a->ifa_addr == NULL || a->ifa_addr->sa_family != AF_INET ||
            ((struct sockaddr_in *)a->ifa_addr)->sin_addr.s_addr != DestIP)
            continue;
        for (b = all; b != NULL; b = b->ifa_next) {
            if (b->ifa_addr != NULL && b->ifa_addr->sa_family == AF_PACKET && strcmp(a->ifa_name, b->ifa_name) == 0) {
                struct sockaddr_ll *link = (struct sockaddr_ll *)b->ifa_addr;
                if (link->sll_halen > *PhyAddrLen) {
                    result = ERROR_BUFFER_OVERFLOW;
                } else {
                    memcpy(pMacAddr, link->sll_addr, link->sll_halen);
                    *PhyAddrLen = link->sll_halen;
                    result = 0;
                }
                break;
            }
        }
    }
    freeifaddrs(all);
    return result;
}
