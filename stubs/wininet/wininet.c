/*
 * Stand-in for wininet.dll, Windows' internet settings, which can't be had here. It keeps in
 * memory the system's proxy settings that InternetSetOption writes with a null handle
 * (INTERNET_OPTION_PER_CONNECTION_OPTION) and answers InternetQueryOption (INTERNET_OPTION_PROXY)
 * with them; settings given for a session handle stay with that session, which keeps none. It
 * starts as a direct connection with no proxy. Mono finds it as libwininet.so beside the executable.
 */
#include <stdlib.h>
#include <string.h>

#define INTERNET_OPTION_PROXY 38
#define INTERNET_OPTION_PER_CONNECTION_OPTION 75
#define INTERNET_PER_CONN_FLAGS 1
#define INTERNET_PER_CONN_PROXY_SERVER 2
#define INTERNET_PER_CONN_PROXY_BYPASS 3

typedef struct {
    int dwAccessType;
    const char *lpszProxy;
    const char *lpszProxyBypass;
} INTERNET_PROXY_INFO;

typedef struct {
    int dwOption;
    union {
        int dwValue;
        const char *pszValue;
        struct { unsigned int low, high; } ftValue;
    } Value;
} INTERNET_PER_CONN_OPTION;

typedef struct {
    int dwSize;
    const char *pszConnection;
    int dwOptionCount;
    int dwOptionError;
    const INTERNET_PER_CONN_OPTION *pOptions;
} INTERNET_PER_CONN_OPTION_LIST;

static int access_type = 1;
static char *proxy_server = NULL;
static char *proxy_bypass = NULL;

static void keep(char **target, const char *value)
{
    free(*target);
    *target = value ? strdup(value) : NULL;
}

void *InternetOpen(const char *agent, unsigned int access, const char *proxy, const char *bypass, unsigned int flags)
{
    return (void *)1;
}

int InternetCloseHandle(void *handle)
{
    return 1;
}

int InternetSetOption(void *handle, int option, void *buffer, int length)
{
    if (option != INTERNET_OPTION_PER_CONNECTION_OPTION || handle != NULL)
        return 1;
    const INTERNET_PER_CONN_OPTION_LIST *list = buffer;
    for (int i = 0; i < list->dwOptionCount; i++) {
        const INTERNET_PER_CONN_OPTION *record = &list->pOptions[i];
        if (record->dwOption == INTERNET_PER_CONN_FLAGS)
            access_type = record->Value.dwValue;
        else if (record->dwOption == INTERNET_PER_CONN_PROXY_SERVER)
            keep(&proxy_server, record->Value.pszValue);
        else if (record->dwOption == INTERNET_PER_CONN_PROXY_BYPASS)
            keep(&proxy_bypass, record->Value.pszValue);
    }
    return 1;
}

int InternetQueryOption(void *handle, int option, void *buffer, int *length)
{
    if (option != INTERNET_OPTION_PROXY)
        return 0;
    const char *server = proxy_server ? proxy_server : "";
    const char *bypass = proxy_bypass ? proxy_bypass : "";
    int needed = sizeof(INTERNET_PROXY_INFO) + strlen(server) + 1 + strlen(bypass) + 1;
    if (buffer == NULL || *length < needed) {
        *length = needed;
        return 0;
    }
    INTERNET_PROXY_INFO *info = buffer;
    char *strings = (char *)(info + 1);
    strcpy(strings, server);
    strcpy(strings + strlen(server) + 1, bypass);
    info->dwAccessType = access_type;
    info->lpszProxy = strings;
    info->lpszProxyBypass = strings + strlen(server) + 1;
    *length = needed;
    return 1;
}
