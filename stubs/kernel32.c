/* Working replacement for the part of Windows' kernel32.dll that BigChat calls, built as
   libkernel32.so for Mono: a process handle carries the process id, and an executable's path
   is read from /proc. */
#include <stdint.h>
#include <string.h>
#include <unistd.h>
#include "stublog.h"

intptr_t OpenProcess(uint32_t dwDesiredAccess, int bInheritHandle, int dwProcessId)
{
    char path[64];
    stub_log("OpenProcess 0x%x %d %d", dwDesiredAccess, bInheritHandle, dwProcessId);
    snprintf(path, sizeof path, "/proc/%d", dwProcessId);
    return dwProcessId > 0 && access(path, F_OK) == 0 ? dwProcessId : 0;
}

int QueryFullProcessImageName(intptr_t hProcess, int dwFlags, char *lpExeName, int32_t *size)
{
    char link[64], target[4096];
    ssize_t length;
    stub_log("QueryFullProcessImageName %ld %d %d", (long)hProcess, dwFlags, *size);
    snprintf(link, sizeof link, "/proc/%ld/exe", (long)hProcess);
    length = readlink(link, target, sizeof target - 1);
    if (length < 0 || length >= *size)
        return 0;
    memcpy(lpExeName, target, length);
    lpExeName[length] = 0;
    *size = (int32_t)length;
    return 1;
}

int CloseHandle(intptr_t hHandle)
{
    stub_log("CloseHandle %ld", (long)hHandle);
    return 1;
}
