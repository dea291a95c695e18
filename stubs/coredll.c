/*
 * Stand-in for the two functions of the Windows CE system library coredll that Registration.vb
 * calls. It is not the device library: it answers from this machine instead of a Pocket PC.
 *   KernelIoControl(IOCTL_HAL_GET_DEVICEID) returns a DEVICE_ID record whose preset and platform
 *   ID bytes are this machine's identity (/etc/machine-id, else the host name).
 *   SHGetSpecialFolderPath returns this machine's folder for the asked CSIDL.
 * Built by src/PFetal.vbproj with gcc into libcoredll.so beside PFetal.exe.
 */
#include <stdio.h>
#include <string.h>
#include <unistd.h>

#define IOCTL_HAL_GET_DEVICEID 0x1010054
#define CSIDL_FONTS 0x14
#define HEADER_SIZE 20

static int machine_identity(char *id, int size)
{
    FILE *f = fopen("/etc/machine-id", "r");
    id[0] = '\0';
    if (f) {
        if (!fgets(id, size, f))
            id[0] = '\0';
        fclose(f);
    }
    id[strcspn(id, "\r\n")] = '\0';
    if (id[0] == '\0' && gethostname(id, size) != 0)
        id[0] = '\0';
    id[size - 1] = '\0';
    return (int)strlen(id);
}

static void put_dword(unsigned char *p, int v)
{
    p[0] = v & 0xFF;
    p[1] = (v >> 8) & 0xFF;
    p[2] = (v >> 16) & 0xFF;
    p[3] = (v >> 24) & 0xFF;
}

/* The DEVICE_ID record: dwSize, dwPresetIDOffset, dwPresetIDBytes, dwPlatformIDOffset,
 * dwPlatformIDBytes, then the preset ID bytes and the platform ID bytes. */
int KernelIoControl(int code, void *in, int in_size, unsigned char *out, int out_size, int *returned)
{
    char id[256];
    int n;
    (void)in;
    (void)in_size;
    if (code != IOCTL_HAL_GET_DEVICEID || out == NULL || out_size < HEADER_SIZE)
        return 0;
    n = machine_identity(id, sizeof id);
    if (n > (out_size - HEADER_SIZE) / 2)
        n = (out_size - HEADER_SIZE) / 2;
    put_dword(out, HEADER_SIZE + 2 * n);
    put_dword(out + 4, HEADER_SIZE);
    put_dword(out + 8, n);
    put_dword(out + 12, HEADER_SIZE + n);
    put_dword(out + 16, n);
    memcpy(out + HEADER_SIZE, id, n);
    memcpy(out + HEADER_SIZE + n, id, n);
    if (returned)
        *returned = HEADER_SIZE + 2 * n;
    return 1;
}

/* The caller's buffer is MAX_PATH characters, as on the device. */
int SHGetSpecialFolderPath(int owner, char *path, int folder, int create)
{
    const char *dir;
    (void)owner;
    (void)create;
    if (folder == CSIDL_FONTS)
        dir = "/usr/share/fonts";
    else
        return 0;
    snprintf(path, 256, "%s", dir);
    return 1;
}
