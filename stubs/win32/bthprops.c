/* Stand-in for the Windows Bluetooth API (bthprops.cpl, and irprops.cpl that older code names) on
   Mono/Linux: one radio and the devices in its range, read from the radio directory.

   The radio directory is the one that the environment variable SELVILOR_RADIO names; unset, or the
   directory missing, means this PC has no Bluetooth radio. Each analyser stand-in that is running writes
   there a file named after its 48-bit address as 12 upper-case hex digits (e.g. 0012A1B2C3D4) holding
   one line "<tcp-port> <name>", and deletes it when it stops. Those are the devices found, all with class
   of device 8024; an RFCOMM connect to one goes to 127.0.0.1:<tcp-port> (ws2_32.c).

   Two layouts arrive: the documented x64 structs from Dalnolix.SelviLor (C#: HANDLE is 8 bytes,
   BLUETOOTH_DEVICE_SEARCH_PARAMS is 40 bytes), and FormBuscar's VB structures with 32-bit Integer handles
   (its search parameters are 32 bytes). The search parameters tell them apart by dwSize; the radio
   function that writes a handle through a pointer has an irprops_ variant writing 4 bytes, to which the
   VB program's .config maps irprops.cpl. BLUETOOTH_DEVICE_INFO is 560 bytes in both. */
#define _GNU_SOURCE
#include "handles.h"
#include <ctype.h>
#include <dirent.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>

#define CLASS_OF_DEVICE 8024
#define DEVICE_INFO_SIZE 560

typedef struct { uint64_t addr; char name[248]; } device;
typedef struct { obj o; device *dev; int n, next; } devfind;

static const char *radio_dir(void)
{
    const char *d = getenv("SELVILOR_RADIO");
    struct stat st;
    return d && *d && stat(d, &st) == 0 && S_ISDIR(st.st_mode) ? d : NULL;
}

/* Reads the registration of one address: its port (returned) and name; -1 when there is none. */
static int read_device(const char *dir, const char *file, char *name, size_t n)
{
    char path[4096], line[512];
    int port = -1;
    snprintf(path, sizeof path, "%s/%s", dir, file);
    FILE *f = fopen(path, "r");
    if (!f)
        return -1;
    if (fgets(line, sizeof line, f)) {
        int used = 0;
        if (sscanf(line, "%d %n", &port, &used) < 1)
            port = -1;
        else if (name) {
            line[strcspn(line, "\r\n")] = 0;
            snprintf(name, n, "%s", line + used);
        }
    }
    fclose(f);
    return port;
}

int bth_port(uint64_t addr)
{
    const char *dir = radio_dir();
    char file[16];
    if (!dir)
        return -2;
    snprintf(file, sizeof file, "%012llX", (unsigned long long)addr);
    return read_device(dir, file, NULL, 0);
}

static uintptr_t new_handle(obj *o, int type)
{
    o->type = type;
    pthread_mutex_lock(&g_lock);
    uint32_t h = handle_new(o);
    pthread_mutex_unlock(&g_lock);
    if (!h)
        free(o);
    return h;
}

static void put_handle(void *p, uintptr_t h, int width)
{
    if (width == 8)
        memcpy(p, &h, 8);
    else
        memcpy(p, &(uint32_t){ (uint32_t)h }, 4);
}

static uintptr_t find_first_radio(const uint32_t *params, void *phRadio, int width)
{
    if (!params || *params != 4 || !phRadio || !radio_dir())
        return 0;
    uintptr_t radio = new_handle(calloc(1, sizeof(obj)), H_RADIO);
    uintptr_t find = radio ? new_handle(calloc(1, sizeof(obj)), H_RADIOFIND) : 0;
    if (!find)
        return 0;
    put_handle(phRadio, radio, width);
    return find;
}

uintptr_t BluetoothFindFirstRadio(const uint32_t *p, void *phRadio) { return find_first_radio(p, phRadio, 8); }
uintptr_t irprops_BluetoothFindFirstRadio(const uint32_t *p, void *phRadio) { return find_first_radio(p, phRadio, 4); }

/* There is one radio: the first find gave it. */
int BluetoothFindNextRadio(uintptr_t h, void *phRadio)
{
    (void)h;
    (void)phRadio;
    return 0;
}

int CloseHandle(uintptr_t h);

static int close_typed(uintptr_t h, int type)
{
    pthread_mutex_lock(&g_lock);
    obj *o = handle_get(h, type);
    pthread_mutex_unlock(&g_lock);
    return o ? CloseHandle(h) : 0;
}

int BluetoothFindRadioClose(uintptr_t h) { return close_typed(h, H_RADIOFIND); }
int BluetoothFindDeviceClose(uintptr_t h) { return close_typed(h, H_DEVICEFIND); }

static void devfind_destroy(obj *o) { free(((devfind *)o)->dev); }

/* Address, class of device and name; the rest (flags, times) stays zero. */
static void fill_info(unsigned char *info, const device *d)
{
    uint32_t cod = CLASS_OF_DEVICE;
    memset(info + 4, 0, DEVICE_INFO_SIZE - 4);
    memcpy(info + 8, &d->addr, 8);
    memcpy(info + 16, &cod, 4);
    /* szName: UTF-16 from the UTF-8 name, at most 247 units and a zero */
    const unsigned char *s = (const unsigned char *)d->name;
    for (int i = 0; *s && i < 247; i++) {
        uint16_t c = *s++;
        if (c >= 0xE0 && s[0] && s[1]) {
            c = (c & 0x0F) << 12 | (s[0] & 0x3F) << 6 | (s[1] & 0x3F);
            s += 2;
        } else if (c >= 0xC0 && s[0]) {
            c = (c & 0x1F) << 6 | (*s++ & 0x3F);
        }
        memcpy(info + 64 + 2 * i, &c, 2);
    }
}

static int is_address(const char *s)
{
    int i = 0;
    while (isxdigit((unsigned char)s[i]) && !islower((unsigned char)s[i]))
        i++;
    return i == 12 && !s[i];
}

uintptr_t BluetoothFindFirstDevice(const unsigned char *params, unsigned char *info)
{
    uint32_t size, isize;
    uint64_t radio = 0;
    obj *r;
    const char *dir = radio_dir();
    if (!params || !info || !dir)
        return 0;
    memcpy(&size, params, 4);
    memcpy(&isize, info, 4);
    if (size == 32)
        memcpy(&radio, params + 28, 4);      /* FormBuscar: Integer hRadio */
    else if (size == 40)
        memcpy(&radio, params + 32, 8);      /* x64 BLUETOOTH_DEVICE_SEARCH_PARAMS */
    else
        return 0;
    pthread_mutex_lock(&g_lock);
    r = handle_get(radio, H_RADIO);
    pthread_mutex_unlock(&g_lock);
    if (isize != DEVICE_INFO_SIZE || !r)
        return 0;
    devfind *f = calloc(1, sizeof *f);
    f->o.destroy = devfind_destroy;
    DIR *d = opendir(dir);
    struct dirent *e;
    while (d && (e = readdir(d))) {
        device dev;
        if (!is_address(e->d_name) || read_device(dir, e->d_name, dev.name, sizeof dev.name) < 0)
            continue;
        dev.addr = strtoull(e->d_name, NULL, 16);
        f->dev = realloc(f->dev, (f->n + 1) * sizeof dev);
        f->dev[f->n++] = dev;
    }
    if (d)
        closedir(d);
    if (!f->n) {
        free(f->dev);
        free(f);
        return 0;
    }
    fill_info(info, &f->dev[0]);
    f->next = 1;
    return new_handle(&f->o, H_DEVICEFIND);
}

int BluetoothFindNextDevice(uintptr_t h, unsigned char *info)
{
    int ok = 0;
    pthread_mutex_lock(&g_lock);
    devfind *f = (devfind *)handle_get(h, H_DEVICEFIND);
    if (f && info && f->next < f->n) {
        fill_info(info, &f->dev[f->next++]);
        ok = 1;
    }
    pthread_mutex_unlock(&g_lock);
    return ok;
}
