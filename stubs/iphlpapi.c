/* Stand-in for SendARP of Windows' iphlpapi.dll, which Mono loads here as libiphlpapi.so.
   One UDP datagram to the address has the kernel resolve it; the hardware address is then read
   from the neighbour table, /proc/net/arp, for about 3 s at most. */
#include <arpa/inet.h>
#include <stdint.h>
#include <stdio.h>
#include <string.h>
#include <sys/socket.h>
#include <unistd.h>

#define ERROR_BAD_NET_NAME 67

/* Finds a complete entry for DestIP (network byte order) and writes its 6 bytes to mac. */
static int neighbour(uint32_t DestIP, unsigned char *mac)
{
    char line[256], ip[64], hw[64];
    unsigned flags;
    struct in_addr addr;
    int found = 0;
    FILE *table = fopen("/proc/net/arp", "r");
    if (!table)
        return 0;
    while (!found && fgets(line, sizeof line, table))
        if (sscanf(line, "%63s %*s %x %63s", ip, &flags, hw) == 3 && (flags & 2)
            && inet_aton(ip, &addr) && addr.s_addr == DestIP)
            found = sscanf(hw, "%hhx:%hhx:%hhx:%hhx:%hhx:%hhx",
                           &mac[0], &mac[1], &mac[2], &mac[3], &mac[4], &mac[5]) == 6;
    fclose(table);
    return found;
}

uint32_t SendARP(uint32_t DestIP, uint32_t SrcIP, void *pMacAddr, uint32_t *PhyAddrLen)
{
    unsigned char mac[6];
    struct sockaddr_in to = { .sin_family = AF_INET, .sin_port = htons(9) };
    int sock = socket(AF_INET, SOCK_DGRAM, 0);
    (void)SrcIP;
    to.sin_addr.s_addr = DestIP;
    if (sock >= 0) {
        sendto(sock, "", 0, 0, (struct sockaddr *)&to, sizeof to);
        close(sock);
    }
    for (int tries = 0; tries < 300; tries++) {
        if (neighbour(DestIP, mac)) {
            memcpy(pMacAddr, mac, 6);
            *PhyAddrLen = 6;
            return 0;
        }
        usleep(10000);
    }
    return ERROR_BAD_NET_NAME;
}
