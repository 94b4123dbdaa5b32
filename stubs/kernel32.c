/* Stand-in for kernel32.dll's GetVolumeInformation (Windows only), for DEWProtect.MachineId under
   Mono: whatever root it is given, it reports the volume of this machine's root file system, its
   serial number taken from the file system id that statvfs gives for "/". */
#include <string.h>
#include <sys/statvfs.h>

int GetVolumeInformation(const char *root, char *volumeName, int volumeNameSize,
                         unsigned int *serialNumber, int *maxComponentLength,
                         int *fileSystemFlags, char *fileSystemName, int fileSystemNameSize)
{
    struct statvfs fs;
    (void)root;
    if (statvfs("/", &fs) != 0)
        return 0;
    *serialNumber = (unsigned int)(fs.f_fsid ^ ((unsigned long long)fs.f_fsid >> 32));
    *maxComponentLength = (int)fs.f_namemax;
    *fileSystemFlags = 0;
    if (volumeNameSize > 0)
        volumeName[0] = '\0';
    if (fileSystemNameSize > 0)
        fileSystemName[0] = '\0';
    return 1;
}
