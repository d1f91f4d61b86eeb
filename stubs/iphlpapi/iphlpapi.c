/* Stands in for Windows' iphlpapi.dll (SendARP only) under Mono on Linux, for clsNetwork.GetMAC.
   This is the one source file of the project not in VB: a native library that Mono's DllImport loads cannot be written in VB.
   SendARP answers from the kernel's ARP table (/proc/net/arp); an address with no complete entry gives
   ERROR_BAD_NET_NAME (67) and nothing is written, as on Windows. */
#include <stdio.h>
#include <stdint.h>
#include <string.h>
#include <arpa/inet.h>

uint32_t SendARP(uint32_t DestIP, uint32_t SrcIP, void *pMacAddr, uint32_t *PhyAddrLen)
{
    char line[256], ip[64], mac[64], want[INET_ADDRSTRLEN];
    unsigned int flags, b[6];
    uint32_t result = 67;
    FILE *f = fopen("/proc/net/arp", "r");
    inet_ntop(AF_INET, &DestIP, want, sizeof want);
    if (!f) return result;
    while (result && fgets(line, sizeof line, f)) {
        if (sscanf(line, "%63s %*s %x %63s", ip, &flags, mac) == 3 && (flags & 2) && !strcmp(ip, want)
            && sscanf(mac, "%x:%x:%x:%x:%x:%x", &b[0], &b[1], &b[2], &b[3], &b[4], &b[5]) == 6) {
            if (*PhyAddrLen < 6) result = 1784; /* ERROR_INVALID_USER_BUFFER */
            else {
                for (int i = 0; i < 6; i++) ((unsigned char *)pMacAddr)[i] = (unsigned char)b[i];
                *PhyAddrLen = 6;
                result = 0;
            }
        }
    }
    fclose(f);
    return result;
}
