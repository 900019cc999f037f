/* Stand-in for the Windows kernel32.dll functions the suite calls, built by Win32Native.csproj as libkernel32.so:
   RtlZeroMemory (005 MapPreviewDotNet) and OpenProcess, ReadProcessMemory, WriteProcessMemory, CloseHandle
   (008 NativeMethods). Process memory is read and written through /proc/<pid>/mem, which Linux opens for a
   process this one may trace, such as the game PopMM starts. A handle is that file's descriptor plus one, so
   0 stays the failure value. The Declares name "kernel32.dll", which Mono's own config maps elsewhere: the
   calling assembly's .config maps it here with <dllmap dll="i:kernel32.dll" target="libkernel32.so"/>. */
#define _FILE_OFFSET_BITS 64
#include <fcntl.h>
#include <stdint.h>
#include <stdio.h>
#include <string.h>
#include <unistd.h>

#define PROCESS_VM_WRITE 0x20

void RtlZeroMemory(void *destination, size_t length)
{
    memset(destination, 0, length);
}

void *OpenProcess(uint32_t access, int inherit, uint32_t pid)
{
    char path[32];
    snprintf(path, sizeof path, "/proc/%u/mem", pid);
    int fd = open(path, ((access & PROCESS_VM_WRITE) ? O_RDWR : O_RDONLY) | (inherit ? 0 : O_CLOEXEC));
    return fd < 0 ? NULL : (void *)(intptr_t)(fd + 1);
}

int CloseHandle(void *handle)
{
    return handle != NULL && close((int)(intptr_t)handle - 1) == 0;
}

/* Like Windows, a copy that moves fewer bytes than asked for fails, with the count moved. */
int ReadProcessMemory(void *process, uintptr_t address, void *buffer, uint32_t size, size_t *read)
{
    ssize_t done = pread((int)(intptr_t)process - 1, buffer, size, (off_t)address);
    if (read) *read = done < 0 ? 0 : (size_t)done;
    return done == (ssize_t)size;
}

int WriteProcessMemory(void *process, uintptr_t address, const void *buffer, uint32_t size, size_t *written)
{
    ssize_t done = pwrite((int)(intptr_t)process - 1, buffer, size, (off_t)address);
    if (written) *written = done < 0 ? 0 : (size_t)done;
    return done == (ssize_t)size;
}
