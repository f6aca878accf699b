/*
 * Stand-in for Windows' wininet.dll, which this machine doesn't have. Built with gcc into
 * libwininet.so beside each program that uses CommonUtility; Mono loads it for wininet.dll.
 * Only InternetGetConnectedState, which clsMailing.CheckInetConnection calls. It answers from
 * this machine's own state: connected, with the LAN flag, when a network interface other than
 * loopback is up (its operstate in /sys/class/net), else not connected with no flags.
 */
#include <dirent.h>
#include <stdio.h>
#include <string.h>

#define INTERNET_CONNECTION_LAN 2

static int interface_up(const char *name)
{
    char path[512], state[16] = "";
    FILE *f;
    snprintf(path, sizeof path, "/sys/class/net/%s/operstate", name);
    f = fopen(path, "r");
    if (!f)
        return 0;
    if (!fgets(state, sizeof state, f))
        state[0] = 0;
    fclose(f);
    return strncmp(state, "up", 2) == 0;
}

int InternetGetConnectedState(int *flags, int reserved)
{
    DIR *dir = opendir("/sys/class/net");
    struct dirent *entry;
    int connected = 0;
    (void)reserved;
    while (dir && !connected && (entry = readdir(dir)) != NULL)
        connected = entry->d_name[0] != '.' && strcmp(entry->d_name, "lo") != 0 && interface_up(entry->d_name);
    if (dir)
        closedir(dir);
    if (flags)
        *flags = connected ? INTERNET_CONNECTION_LAN : 0;
    return connected;
}
