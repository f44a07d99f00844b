/*
 * Stand-in for wininet.dll, Windows' internet settings, which can't be had here. It keeps in
 * memory the proxy settings that InternetSetOption writes (INTERNET_OPTION_PER_CONNECTION_OPTION)
 * and answers InternetQueryOption (INTERNET_OPTION_PROXY) with them. It starts as a direct
 * connection with no proxy. Mono finds it as libwininet.so beside the executable.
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
    int dwSize;
    const char *pszConnection;
    int dwOptionCount;
    int dwOptionError;
    const unsigned char *pOptions;
} INTERNET_PER_CONN_OPTION_LIST;

/* Each option record is 12 bytes: the option code, then its value at offset 4. */
#define OPTION_SIZE 12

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
    if (option != INTERNET_OPTION_PER_CONNECTION_OPTION)
        return 1;
    const INTERNET_PER_CONN_OPTION_LIST *list = buffer;
    for (int i = 0; i < list->dwOptionCount; i++) {
        const unsigned char *record = list->pOptions + i * OPTION_SIZE;
        int code;
        const char *text;
        memcpy(&code, record, sizeof code);
        memcpy(&text, record + 4, sizeof text);
        if (code == INTERNET_PER_CONN_FLAGS)
            memcpy(&access_type, record + 4, sizeof access_type);
        else if (code == INTERNET_PER_CONN_PROXY_SERVER)
            keep(&proxy_server, text);
        else if (code == INTERNET_PER_CONN_PROXY_BYPASS)
            keep(&proxy_bypass, text);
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
