/*
 * Stand-in for the kernel32 raw disk calls that Form_logger (and SDCard) declare:
 * CreateFile, SetFilePointerEx, ReadFile, WriteFile and CloseHandle. Mono loads this library in
 * kernel32.dll's place through the dllmap in the program's config (App.config). The calls are
 * done with POSIX open/lseek/read/write/close on the path given, a block device such as /dev/sdb
 * or an SD card image file; the handle is the file descriptor. A block device is always opened
 * read-only, so nothing run through this library writes to a real disk of the machine.
 * Build: gcc -shared -fPIC -o libsdkernel32.so kernel32.c (build.sh does it).
 */
#define _FILE_OFFSET_BITS 64
#include <fcntl.h>
#include <stdint.h>
#include <sys/stat.h>
#include <unistd.h>

#define GENERIC_WRITE 0x40000000u

intptr_t CreateFile(const char *path, uint32_t access, uint32_t share, void *security,
                    uint32_t disposition, uint32_t flags, void *template_file)
{
    struct stat st;
    int writable = (access & GENERIC_WRITE) && stat(path, &st) == 0 && S_ISREG(st.st_mode);
    return open(path, writable ? O_RDWR : O_RDONLY);
}

int SetFilePointerEx(intptr_t handle, int64_t distance, int64_t *new_position, uint32_t method)
{
    off_t position = lseek((int)handle, distance, (int)method);
    if (position < 0) return 0;
    if (new_position) *new_position = position;
    return 1;
}

int ReadFile(intptr_t handle, void *buffer, uint32_t count, uint32_t *read_count, void *overlapped)
{
    ssize_t n = read((int)handle, buffer, count);
    if (n < 0) return 0;
    *read_count = (uint32_t)n;
    return 1;
}

int WriteFile(intptr_t handle, const void *buffer, uint32_t count, uint32_t *written_count,
              void *overlapped)
{
    ssize_t n = write((int)handle, buffer, count);
    if (n < 0) return 0;
    *written_count = (uint32_t)n;
    return 1;
}

int CloseHandle(intptr_t handle)
{
    return close((int)handle) == 0;
}
