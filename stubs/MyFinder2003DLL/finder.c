/*
 * Stand-in for the vendor's native camera finder library MyFinder2003DLL.dll, which is a
 * Windows DLL. It holds only the functions that ISSCFinder calls. The cameras it "finds" are
 * the addresses (host:port, separated by commas or spaces) named in the environment variable
 * MYFINDER_CAMERAS that lie in the network of the adapter chosen with useIndexOfNIC.
 */
#include <arpa/inet.h>
#include <ifaddrs.h>
#include <netinet/in.h>
#include <stdint.h>
#include <stdlib.h>
#include <string.h>

#define MAX_ITEMS 64

static struct in_addr nic_addr[MAX_ITEMS], nic_mask[MAX_ITEMS];
static int nic_count = 0;
static char *cams[MAX_ITEMS];
static int cam_count = 0;

static void clear_cams(void)
{
    for (int i = 0; i < cam_count; i++)
        free(cams[i]);
    cam_count = 0;
}

/* Reads the machine's IPv4 adapters. */
int initial(void)
{
    struct ifaddrs *list, *it;
    clear_cams();
    nic_count = 0;
    if (getifaddrs(&list) != 0)
        return 0;
    for (it = list; it != NULL && nic_count < MAX_ITEMS; it = it->ifa_next) {
        if (it->ifa_addr == NULL || it->ifa_netmask == NULL || it->ifa_addr->sa_family != AF_INET)
            continue;
        nic_addr[nic_count] = ((struct sockaddr_in *)it->ifa_addr)->sin_addr;
        nic_mask[nic_count] = ((struct sockaddr_in *)it->ifa_netmask)->sin_addr;
        nic_count++;
    }
    freeifaddrs(list);
    return 1;
}

int terminal(void)
{
    clear_cams();
    nic_count = 0;
    return 1;
}

int getCountOfNIC(void)
{
    return nic_count;
}

/* Keeps the named cameras that lie in the chosen adapter's network. */
int useIndexOfNIC(int index)
{
    const char *setting = getenv("MYFINDER_CAMERAS");
    char *copy, *token, *save = NULL;
    clear_cams();
    if (index < 0 || index >= nic_count)
        return 0;
    if (setting == NULL)
        return 1;
    copy = strdup(setting);
    for (token = strtok_r(copy, ", ", &save); token != NULL && cam_count < MAX_ITEMS;
         token = strtok_r(NULL, ", ", &save)) {
        char host[64];
        struct in_addr addr;
        size_t len = strcspn(token, ":");
        if (len >= sizeof host)
            continue;
        memcpy(host, token, len);
        host[len] = '\0';
        if (inet_pton(AF_INET, host, &addr) != 1)
            continue;
        if ((addr.s_addr & nic_mask[index].s_addr) == (nic_addr[index].s_addr & nic_mask[index].s_addr))
            cams[cam_count++] = strdup(token);
    }
    free(copy);
    return 1;
}

int getCountOfIPCam(void)
{
    return cam_count;
}

/*
 * A VB "ByRef s As String" in a Declare arrives as a pointer to an ANSI BSTR: the bytes, with
 * their byte length in the four bytes before them. The address is written into that buffer, cut
 * to the length the caller allocated, and the length is set to what was written.
 */
int getInfoOfIPCam_IP(int index, char **s)
{
    uint32_t size;
    size_t len;
    if (index < 0 || index >= cam_count || s == NULL || *s == NULL)
        return 0;
    memcpy(&size, *s - 4, sizeof size);
    len = strlen(cams[index]);
    if (len > size)
        len = size;
    memcpy(*s, cams[index], len);
    (*s)[len] = '\0';
    size = (uint32_t)len;
    memcpy(*s - 4, &size, sizeof size);
    return 1;
}
