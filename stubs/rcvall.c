/* Stand-in for Winsock's receive-all raw socket (SIO_RCVALL), loaded with LD_PRELOAD.
   socket(AF_INET, SOCK_RAW, 0) becomes a packet socket that receives every IPv4 packet from its
   IP header on (AF_PACKET, SOCK_DGRAM, ETH_P_IP); binding it to an IPv4 address binds it to the
   interface that holds that address; IP_HDRINCL and the SIO_RCVALL ioctl are accepted on it.
   Every other call goes to libc unchanged. Like the raw socket on Windows, it needs root. */
#define _GNU_SOURCE
#include <arpa/inet.h>
#include <dlfcn.h>
#include <errno.h>
#include <ifaddrs.h>
#include <linux/if_ether.h>
#include <linux/if_packet.h>
#include <net/if.h>
#include <stdarg.h>
#include <string.h>
#include <sys/socket.h>

#define SIO_RCVALL 0x98000001u

static void *next(const char *name)
{
    return dlsym(RTLD_NEXT, name);
}

static int is_packet_socket(int fd)
{
    int domain = 0;
    socklen_t len = sizeof domain;
    return getsockopt(fd, SOL_SOCKET, SO_DOMAIN, &domain, &len) == 0 && domain == AF_PACKET;
}

int socket(int domain, int type, int protocol)
{
    int (*real)(int, int, int) = next("socket");
    if (domain == AF_INET && (type & 0xf) == SOCK_RAW && protocol == 0)
        return real(AF_PACKET, SOCK_DGRAM | (type & ~0xf), htons(ETH_P_IP));
    return real(domain, type, protocol);
}

int bind(int fd, const struct sockaddr *addr, socklen_t len)
{
    int (*real)(int, const struct sockaddr *, socklen_t) = next("bind");
    struct sockaddr_ll link = { .sll_family = AF_PACKET, .sll_protocol = htons(ETH_P_IP) };
    struct ifaddrs *all, *one;
    if (addr->sa_family != AF_INET || !is_packet_socket(fd))
        return real(fd, addr, len);
    if (getifaddrs(&all) == 0) {
        for (one = all; one; one = one->ifa_next)
            if (one->ifa_addr && one->ifa_addr->sa_family == AF_INET
                && ((struct sockaddr_in *)one->ifa_addr)->sin_addr.s_addr
                   == ((const struct sockaddr_in *)addr)->sin_addr.s_addr)
                link.sll_ifindex = if_nametoindex(one->ifa_name);
        freeifaddrs(all);
    }
    if (!link.sll_ifindex) {
        errno = EADDRNOTAVAIL;
        return -1;
    }
    return real(fd, (struct sockaddr *)&link, sizeof link);
}

int setsockopt(int fd, int level, int name, const void *value, socklen_t len)
{
    int (*real)(int, int, int, const void *, socklen_t) = next("setsockopt");
    if (level == IPPROTO_IP && name == IP_HDRINCL && is_packet_socket(fd))
        return 0;
    return real(fd, level, name, value, len);
}

int ioctl(int fd, unsigned long request, ...)
{
    int (*real)(int, unsigned long, void *) = next("ioctl");
    va_list args;
    void *arg;
    va_start(args, request);
    arg = va_arg(args, void *);
    va_end(args);
    if ((unsigned)request == SIO_RCVALL && is_packet_socket(fd))
        return 0;
    return real(fd, request, arg);
}
