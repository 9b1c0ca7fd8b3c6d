/* Stand-in for the handheld's Widcomm Bluetooth stack interface, BtStkIf.dll (libBtStkIf.so):
   the ten entry points RandysFunctions.vb declares. The radio "sees" the devices listed in a
   text file (TORRETOR_DEVICES, else devices.txt in the run folder), one a line:
       NAME b0 b1 b2 b3 b4 b5 PORT
   (six address bytes in decimal; PORT is the serial port a connection hands back, e.g. COM8).
   Connecting to a listed address gives the device's index; the connected status then writes
   its port. Strings are ANSI (char *), as Mono marshals the Declare statements. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#define MAX_DEVICES 16

struct device { char name[64]; unsigned char addr[6]; char port[32]; int connected; };

static struct device devices[MAX_DEVICES];
static int device_count;
static int handle = 1;

static void read_devices(void)
{
    char path[4096], line[256];
    const char *file = getenv("TORRETOR_DEVICES");
    const char *run = getenv("TORRETOR_RUN");
    if (file && *file) snprintf(path, sizeof path, "%s", file);
    else snprintf(path, sizeof path, "%s/devices.txt", run && *run ? run : ".");
    device_count = 0;
    FILE *f = fopen(path, "r");
    if (!f) return;
    while (device_count < MAX_DEVICES && fgets(line, sizeof line, f)) {
        struct device *d = &devices[device_count];
        int b[6];
        if (sscanf(line, "%63s %d %d %d %d %d %d %31s", d->name, &b[0], &b[1], &b[2], &b[3],
                   &b[4], &b[5], d->port) != 8 || d->name[0] == '#')
            continue;
        for (int i = 0; i < 6; i++) d->addr[i] = (unsigned char)b[i];
        d->connected = 0;
        device_count++;
    }
    fclose(f);
}

void *Start(void)
{
    read_devices();
    return &handle;
}

int Stop(void *h)
{
    for (int i = 0; i < device_count; i++) devices[i].connected = 0;
    return 1;
}

int StartDeviceInquiry(void *h)
{
    read_devices();
    return 1;
}

int ReturnDeviceSearchBusy(void *h)
{
    return 0;
}

int ReturnNumberOfDevices(void *h)
{
    return device_count;
}

int ReturnDeviceInfo(void *h, int index, unsigned char *addr, char *name, char *service)
{
    if (index < 0 || index >= device_count) return 0;
    memcpy(addr, devices[index].addr, 6);
    strcpy(name, devices[index].name);
    strcpy(service, "SPP");
    return 1;
}

int ReadDLLVersion(void *h)
{
    return 1;
}

/* Returns 0 when connected, as WidCommConnectSerialFromAddr expects; 1 when no listed
   device has that address. */
int ConnectSerialFromAddr(void *h, const unsigned char *addr, char **service, int *index)
{
    for (int i = 0; i < device_count; i++) {
        if (memcmp(devices[i].addr, addr, 6) == 0) {
            devices[i].connected = 1;
            *index = i;
            return 0;
        }
    }
    return 1;
}

int ReturnDeviceConnectedStatus(void *h, int index, char *port)
{
    if (index < 0 || index >= device_count || !devices[index].connected) return 0;
    strcpy(port, devices[index].port);
    return 1;
}

int ProgramPairingPin(void *h, int index, char **pin)
{
    return 1;
}
