/* Stand-in for the two Windows kernel32 calls that DriveInfo imports
 * (GetVolumeInformationA, GetDiskFreeSpaceA), built as libkernel32.so for
 * Mono. Answers come from the real file system: statvfs for sizes, serial and
 * name length, /proc/self/mounts for the volume (device) and file system
 * names. Like the Windows calls, each returns nonzero on success, else 0. */
#include <stdio.h>
#include <string.h>
#include <limits.h>
#include <mntent.h>
#include <sys/statvfs.h>

/* Copies the device and type of the mount at root into the buffers. */
static int find_mount(const char *root, char *device, int device_size, char *type, int type_size)
{
    FILE *mounts = setmntent("/proc/self/mounts", "r");
    struct mntent *entry;
    int found = 0;

    if (mounts == NULL)
        return 0;
    /* A later mount on the same point hides an earlier one, so the last match wins. */
    while ((entry = getmntent(mounts)) != NULL) {
        if (strcmp(entry->mnt_dir, root) == 0) {
            if (device != NULL && device_size > 0)
                snprintf(device, device_size, "%s", entry->mnt_fsname);
            if (type != NULL && type_size > 0)
                snprintf(type, type_size, "%s", entry->mnt_type);
            found = 1;
        }
    }
    endmntent(mounts);
    return found;
}

int GetVolumeInformationA(const char *root, char *volume_name, int volume_name_size,
                          int *serial_number, int *max_component_length, int *file_system_flags,
                          char *file_system_name, int file_system_name_size)
{
    struct statvfs fs;

    if (root == NULL || statvfs(root, &fs) != 0)
        return 0;
    if (!find_mount(root, volume_name, volume_name_size, file_system_name, file_system_name_size))
        return 0;
    if (serial_number != NULL)
        *serial_number = (int)fs.f_fsid;
    if (max_component_length != NULL)
        *max_component_length = (int)fs.f_namemax;
    if (file_system_flags != NULL)
        *file_system_flags = (int)fs.f_flag;
    return 1;
}

int GetDiskFreeSpaceA(const char *root, int *sectors_per_cluster, int *bytes_per_sector,
                      int *free_clusters, int *total_clusters)
{
    struct statvfs fs;
    unsigned long long free_blocks, total_blocks;
    int blocks_per_cluster = 1;

    if (root == NULL || statvfs(root, &fs) != 0)
        return 0;
    free_blocks = fs.f_bavail;
    total_blocks = fs.f_blocks;
    /* The counts are 32-bit, so large volumes get larger clusters, as on Windows. */
    while (total_blocks > INT_MAX) {
        blocks_per_cluster *= 2;
        total_blocks /= 2;
        free_blocks /= 2;
    }
    *sectors_per_cluster = blocks_per_cluster;
    *bytes_per_sector = (int)fs.f_frsize;
    *free_clusters = (int)free_blocks;
    *total_clusters = (int)total_blocks;
    return 1;
}
