/* Stand-in for the BRAROZO bus as Windows' SetupAPI, CfgMgr32 and registry functions show it to
 * RSAPortConfig (not a real driver), mapped in with <dllmap> for Mono. One bus device exists while
 * the folder BUS_DIR is there; its PortCount children are "BRAROZO Remote Service Port (COM<n>)",
 * with PortCount read from the registry value that RSAPortConfig writes (Mono's registry, 1 when
 * absent) when the bus is opened and again when it is restarted. Each child's DWORD values are
 * files BUS_DIR/port<n>/<name>; a child folder without write permission refuses writes. The last
 * error (errno, which Mono reads as it) is 0 after a call that succeeds. */
#include <errno.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>
#include <time.h>
#include <unistd.h>

#define BUS_DIR "/tmp/brarozo-bus/bus"
#define PORT_COUNT_FILE "/etc/mono/registry/LocalMachine/system/currentcontrolset/services/" \
                        "brarozoremotesecureapp/parameters/values.xml"
#define ERROR_FILE_NOT_FOUND 2
#define ERROR_ACCESS_DENIED 5
#define ERROR_INVALID_DATA 13
#define ERROR_NO_MORE_ITEMS 259
#define CR_SUCCESS 0
#define CR_NO_SUCH_DEVNODE 13
#define BUS_DEVINST 1
#define FIRST_PORT_DEVINST 100 /* port n is FIRST_PORT_DEVINST + n */
#define KEY_BASE 0x1000        /* a key handle is KEY_BASE + devInst, plus WRITE_KEY when writable */
#define WRITE_KEY 0x10000
#define KEY_SET_VALUE 2
#define REG_DWORD 4

typedef struct { uint32_t a; uint16_t b, c; uint8_t d[8]; } GUID;
typedef struct { uint32_t cbSize; GUID classGuid; uint32_t devInst; void *reserved; } SP_DEVINFO_DATA;
typedef struct { uint32_t cbSize; GUID interfaceClassGuid; uint32_t flags; void *reserved; } SP_DEVICE_INTERFACE_DATA;

static int port_count = 1;

static int done(int error) { errno = error; return error == 0; }

static int bus_present(void)
{
    struct stat st;
    return stat(BUS_DIR, &st) == 0 && S_ISDIR(st.st_mode);
}

static void read_port_count(void)
{
    char text[4096];
    FILE *f = fopen(PORT_COUNT_FILE, "r");
    size_t n = f ? fread(text, 1, sizeof text - 1, f) : 0;
    char *name, *value;
    if (f)
        fclose(f);
    text[n] = 0;
    port_count = 1;
    name = strstr(text, "name=\"PortCount\"");
    value = name ? strchr(name, '>') : NULL;
    if (value)
        port_count = atoi(value + 1);
}

static int port_of(uint32_t devInst)
{
    int n = (int)devInst - FIRST_PORT_DEVINST;
    return n >= 1 && n <= port_count ? n : 0;
}

void *SetupDiGetClassDevsW(GUID *guid, const char *enumerator, void *parent, uint32_t flags)
{
    read_port_count();
    done(0);
    return (void *)1;
}

void *SetupDiCreateDeviceInfoList(void *guid, void *parent) { done(0); return (void *)1; }

int SetupDiDestroyDeviceInfoList(void *set) { return done(0); }

int SetupDiEnumDeviceInterfaces(void *set, void *devInfo, GUID *guid, uint32_t index, SP_DEVICE_INTERFACE_DATA *data)
{
    if (!bus_present() || index > 0)
        return done(ERROR_NO_MORE_ITEMS), 0;
    data->interfaceClassGuid = *guid;
    return done(0);
}

int SetupDiGetDeviceInterfaceDetailW(void *set, SP_DEVICE_INTERFACE_DATA *data, void *detail, uint32_t size,
                                     uint32_t *required, SP_DEVINFO_DATA *devInfo)
{
    if (required)
        *required = 0;
    devInfo->classGuid = data->interfaceClassGuid;
    devInfo->devInst = BUS_DEVINST;
    return done(0);
}

int CM_Get_Device_IDW(uint32_t devInst, char *buffer, int length, uint32_t flags)
{
    if (devInst == BUS_DEVINST)
        snprintf(buffer, length, "ROOT\\BRAROZOBUS\\0000");
    else
        snprintf(buffer, length, "BRAROZOBUS\\PORT\\1&0&%d", port_of(devInst));
    done(0);
    return CR_SUCCESS;
}

int SetupDiOpenDeviceInfoW(void *set, const char *instanceId, void *parent, uint32_t flags, SP_DEVINFO_DATA *devInfo)
{
    const char *amp = strrchr(instanceId, '&');
    int n = amp ? atoi(amp + 1) : 0;
    if (n < 1 || n > port_count)
        return done(ERROR_NO_MORE_ITEMS), 0;
    devInfo->devInst = FIRST_PORT_DEVINST + n;
    return done(0);
}

int SetupDiGetDeviceRegistryPropertyW(void *set, SP_DEVINFO_DATA *devInfo, uint32_t property, uint32_t *type,
                                      char *buffer, uint32_t size, uint32_t *required)
{
    int written = snprintf(buffer, size, "BRAROZO Remote Service Port (COM%d)", port_of(devInfo->devInst));
    *type = 1; /* REG_SZ */
    if (required)
        *required = (uint32_t)written + 1;
    return done(0);
}

int CM_Get_Child(uint32_t *child, uint32_t devInst, int flags)
{
    done(0);
    if (devInst != BUS_DEVINST || port_count < 1)
        return CR_NO_SUCH_DEVNODE;
    *child = FIRST_PORT_DEVINST + 1;
    return CR_SUCCESS;
}

int CM_Get_Sibling(uint32_t *sibling, uint32_t devInst, int flags)
{
    done(0);
    if (!port_of(devInst) || port_of(devInst) >= port_count)
        return CR_NO_SUCH_DEVNODE;
    *sibling = devInst + 1;
    return CR_SUCCESS;
}

int CM_Get_DevNode_Status(uint32_t *status, uint32_t *problem, uint32_t devInst, int flags)
{
    *status = 0;
    *problem = 0;
    done(0);
    return CR_SUCCESS;
}

static void port_dir(char *path, size_t size, int n) { snprintf(path, size, BUS_DIR "/port%d", n); }

void *SetupDiOpenDevRegKey(void *set, SP_DEVINFO_DATA *devInfo, uint32_t scope, uint32_t profile, uint32_t keyType, uint32_t sam)
{
    char path[256];
    struct stat st;
    int n = port_of(devInfo->devInst);
    if (!n) {
        done(ERROR_FILE_NOT_FOUND);
        return (void *)(intptr_t)-1;
    }
    port_dir(path, sizeof path, n);
    if (sam & KEY_SET_VALUE) {
        mkdir(path, 0755);
        if (stat(path, &st) == 0 && (st.st_mode & 0222) == 0) {
            done(ERROR_ACCESS_DENIED);
            return (void *)(intptr_t)-1;
        }
    }
    done(0);
    return (void *)(intptr_t)(KEY_BASE + devInfo->devInst + (sam & KEY_SET_VALUE ? WRITE_KEY : 0));
}

int RegCloseKey(void *key) { done(0); return 0; }

static void value_file(char *path, size_t size, void *key, const char *name)
{
    char dir[200];
    port_dir(dir, sizeof dir, port_of((uint32_t)(((intptr_t)key - KEY_BASE) & (WRITE_KEY - 1))));
    snprintf(path, size, "%s/%s", dir, name);
}

int RegQueryValueExW(void *key, const char *name, void *reserved, uint32_t *type, void *data, int *size)
{
    char path[512];
    unsigned long value;
    FILE *f;
    value_file(path, sizeof path, key, name);
    f = fopen(path, "r");
    if (!f) {
        done(0);
        return ERROR_FILE_NOT_FOUND;
    }
    if (fscanf(f, "%lu", &value) != 1) {
        fclose(f);
        done(ERROR_INVALID_DATA);
        return ERROR_INVALID_DATA;
    }
    fclose(f);
    *type = REG_DWORD;
    if (data && *size >= 4)
        *(uint32_t *)data = (uint32_t)value;
    *size = 4;
    done(0);
    return 0;
}

int RegSetValueExW(void *key, const char *name, uint32_t reserved, uint32_t type, const void *data, int size)
{
    char path[512];
    FILE *f;
    if (!((intptr_t)key & WRITE_KEY) || type != REG_DWORD || size != 4) {
        done(ERROR_ACCESS_DENIED);
        return ERROR_ACCESS_DENIED;
    }
    value_file(path, sizeof path, key, name);
    f = fopen(path, "w");
    if (!f) {
        done(ERROR_ACCESS_DENIED);
        return ERROR_ACCESS_DENIED;
    }
    fprintf(f, "%u\n", *(const uint32_t *)data);
    fclose(f);
    done(0);
    return 0;
}

int SetupDiSetClassInstallParamsW(void *set, SP_DEVINFO_DATA *devInfo, void *params, uint32_t size) { return done(0); }

/* The restart: the bus enumerates its children again with the PortCount now in the registry.
 * Mono saves a changed registry key about 3 s after the change, so the restart lasts until the
 * registry file has been written since it began, 4 s at most. */
int SetupDiChangeState(void *set, SP_DEVINFO_DATA *devInfo)
{
    struct stat st;
    struct timespec begun;
    int waited;
    clock_gettime(CLOCK_REALTIME, &begun);
    for (waited = 0; waited < 40; waited++) {
        if (stat(PORT_COUNT_FILE, &st) == 0 && (st.st_mtim.tv_sec > begun.tv_sec ||
            (st.st_mtim.tv_sec == begun.tv_sec && st.st_mtim.tv_nsec >= begun.tv_nsec)))
            break;
        usleep(100000);
    }
    read_port_count();
    return done(0);
}

int SetupDiGetDeviceInstallParamsW(void *set, SP_DEVINFO_DATA *devInfo, uint32_t *params)
{
    /* All but cbSize cleared: Flags holds neither DI_NEEDRESTART nor DI_NEEDREBOOT. */
    memset(params + 1, 0, params[0] - sizeof params[0]);
    return done(0);
}
