/* Stand-in for the Windows ws2_32.dll (Winsock) on Mono/Linux: real socket I/O on Linux sockets, with the
   Windows constants, the x64 fd_set layout and per-thread WSAGetLastError. An RFCOMM (AF_BTH) socket is a
   TCP socket here: connecting it to a Bluetooth address goes to the loopback TCP port that the analyser
   stand-in with that address registered in the radio directory (see bthprops.c).
   The functions whose names libc also has are exported as ws_<name>; the .config dllmaps point the Windows
   names to them. */
#define _GNU_SOURCE
#include "handles.h"
#include <arpa/inet.h>
#include <errno.h>
#include <fcntl.h>
#include <netinet/in.h>
#include <string.h>
#include <sys/select.h>
#include <sys/socket.h>
#include <unistd.h>

#define AF_BTH 32
#define INVALID_SOCKET 0xFFFFFFFFu
#define SOCKET_ERROR (-1)
#define WSOL_SOCKET 0xFFFF
#define WSO_SNDTIMEO 0x1005
#define WSO_RCVTIMEO 0x1006
#define WFIONBIO ((int)0x8004667E)
#define WSAEFAULT 10014
#define WSAEINVAL 10022
#define WSAEWOULDBLOCK 10035
#define WSAENOTSOCK 10038
#define WSAENOPROTOOPT 10042
#define WSAEAFNOSUPPORT 10047
#define WSAENETDOWN 10050
#define WSAENETUNREACH 10051
#define WSAECONNRESET 10054
#define WSAETIMEDOUT 10060
#define WSAECONNREFUSED 10061

static __thread int last_error;

static int fail(int wsa)
{
    last_error = wsa;
    return SOCKET_ERROR;
}

static int fail_errno(void)
{
    switch (errno) {
    case EAGAIN: case EINPROGRESS: return fail(WSAEWOULDBLOCK);
    case ENETUNREACH: return fail(WSAENETUNREACH);
    case ECONNREFUSED: return fail(WSAECONNREFUSED);
    case ECONNRESET: case EPIPE: return fail(WSAECONNRESET);
    case ETIMEDOUT: return fail(WSAETIMEDOUT);
    case EBADF: case ENOTSOCK: return fail(WSAENOTSOCK);
    default: return fail(WSAEINVAL);
    }
}

int WSAGetLastError(void) { return last_error; }

/* Fills WSADATA in its x64 layout: versions and counters, vendor pointer at 8, strings at 16 and 273. */
int WSAStartup(uint16_t version, unsigned char *data)
{
    if (!data)
        return WSAEFAULT;
    memset(data, 0, 408);
    memcpy(data, &version, 2);
    uint16_t high = 0x0202;
    memcpy(data + 2, &high, 2);
    strcpy((char *)data + 16, "WinSock 2.0");
    strcpy((char *)data + 273, "Running");
    return 0;
}

/* Only RFCOMM stream sockets (AF_BTH, SOCK_STREAM), made TCP sockets. */
uint32_t ws_socket(int af, int type, int protocol)
{
    (void)protocol;
    if (af != AF_BTH || type != 1)
        return fail(WSAEAFNOSUPPORT), INVALID_SOCKET;
    int fd = socket(AF_INET, SOCK_STREAM, 0);
    return fd < 0 ? (fail_errno(), INVALID_SOCKET) : (uint32_t)fd;
}

int closesocket(uint32_t s)
{
    return close((int)s) ? fail_errno() : 0;
}

/* SOCKADDR_BTH, packed as in ws2bth.h (30 bytes): family, then the 64-bit btAddr at offset 2. */
int ws_connect(uint32_t s, const unsigned char *name, int namelen)
{
    uint16_t family;
    uint64_t addr;
    if (!name || namelen < 30)
        return fail(WSAEFAULT);
    memcpy(&family, name, 2);
    if (family != AF_BTH)
        return fail(WSAEAFNOSUPPORT);
    memcpy(&addr, name + 2, 8);
    int port = bth_port(addr & 0xFFFFFFFFFFFFull);
    if (port == -2)
        return fail(WSAENETDOWN);       /* no radio */
    if (port < 0)
        return fail(WSAETIMEDOUT);      /* nobody with that address in range */
    struct sockaddr_in in = { .sin_family = AF_INET, .sin_port = htons(port),
                              .sin_addr.s_addr = htonl(INADDR_LOOPBACK) };
    return connect((int)s, (struct sockaddr *)&in, sizeof in) ? fail_errno() : 0;
}

/* Winsock's blocking calls are not cut short by signals; Mono's garbage collector signals every thread,
   and Linux never restarts a socket call that has a timeout, so send, recv and select go on after EINTR. */
int ws_send(uint32_t s, const char *buf, int len, int flags)
{
    ssize_t n;
    while ((n = send((int)s, buf, len, (flags & 3) | MSG_NOSIGNAL)) < 0 && errno == EINTR)
        ;
    return n < 0 ? fail_errno() : (int)n;
}

int ws_recv(uint32_t s, char *buf, int len, int flags)
{
    ssize_t n;
    while ((n = recv((int)s, buf, len, flags & 3)) < 0 && errno == EINTR)
        ;
    return n < 0 ? fail_errno() : (int)n;
}

/* Windows fd_set (x64): a 4-byte count, then 64 eight-byte SOCKETs from offset 8. */
typedef struct { uint32_t count; uint32_t pad; uint64_t fds[64]; } wfd_set;

static int to_linux(wfd_set *w, fd_set *l, int *max)
{
    FD_ZERO(l);
    for (uint32_t i = 0; w && i < w->count && i < 64; i++) {
        int fd = (int)w->fds[i];
        if (fd < 0 || fd >= FD_SETSIZE)
            return -1;
        FD_SET(fd, l);
        if (fd > *max)
            *max = fd;
    }
    return 0;
}

static int pending_error(int fd)
{
    int err = 0;
    socklen_t n = sizeof err;
    return getsockopt(fd, SOL_SOCKET, SO_ERROR, &err, &n) == 0 ? err : 0;
}

/* As on Windows, a non-blocking connect that failed shows in the except set, not the write set.
   Returns how many sockets are ready in all sets. */
int ws_select(int nfds, wfd_set *r, wfd_set *w, wfd_set *e, const int32_t *timeout)
{
    fd_set lr, lw, le;
    int max = -1, total = 0;
    (void)nfds;
    if (to_linux(r, &lr, &max) || to_linux(w, &lw, &max) || to_linux(e, &le, &max))
        return fail(WSAENOTSOCK);
    struct timeval tv, *ptv = NULL;
    if (timeout) {
        tv.tv_sec = timeout[0];
        tv.tv_usec = timeout[1];
        ptv = &tv;
    }
    fd_set le_in = le;
    int ready;
    while ((ready = select(max + 1, &lr, &lw, &le, ptv)) < 0 && errno == EINTR)
        ;
    if (ready < 0)
        return fail_errno();
    /* connect failures: writable on Linux, excepted on Windows */
    for (int fd = 0; fd <= max; fd++)
        if (FD_ISSET(fd, &lw) && pending_error(fd)) {
            FD_CLR(fd, &lw);
            if (FD_ISSET(fd, &le_in))
                FD_SET(fd, &le);
        }
    wfd_set *sets[3] = { r, w, e };
    fd_set *ls[3] = { &lr, &lw, &le };
    for (int k = 0; k < 3; k++) {
        if (!sets[k])
            continue;
        uint32_t n = 0;
        for (uint32_t i = 0; i < sets[k]->count && i < 64; i++)
            if (FD_ISSET((int)sets[k]->fds[i], ls[k]))
                sets[k]->fds[n++] = sets[k]->fds[i];
        sets[k]->count = n;
        total += n;
    }
    return total;
}

/* SO_RCVTIMEO and SO_SNDTIMEO, which Windows gives in milliseconds in a DWORD. */
int ws_setsockopt(uint32_t s, int level, int name, const char *val, int len)
{
    uint32_t ms;
    if (level != WSOL_SOCKET || (name != WSO_RCVTIMEO && name != WSO_SNDTIMEO))
        return fail(WSAENOPROTOOPT);
    if (!val || len < 4)
        return fail(WSAEFAULT);
    memcpy(&ms, val, 4);
    struct timeval tv = { ms / 1000, (ms % 1000) * 1000 };
    return setsockopt((int)s, SOL_SOCKET, name == WSO_RCVTIMEO ? SO_RCVTIMEO : SO_SNDTIMEO, &tv, sizeof tv)
               ? fail_errno() : 0;
}

/* FIONBIO: non-blocking on or off. */
int ioctlsocket(uint32_t s, int cmd, uint32_t *arg)
{
    if (cmd != WFIONBIO)
        return fail(WSAEINVAL);
    if (!arg)
        return fail(WSAEFAULT);
    int fl = fcntl((int)s, F_GETFL);
    return fcntl((int)s, F_SETFL, *arg ? fl | O_NONBLOCK : fl & ~O_NONBLOCK) ? fail_errno() : 0;
}
