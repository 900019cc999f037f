/* Plain stand-in for the Windows user32.dll function PopMM calls (008 WindowFlasher: FlashWindowEx), built by
   Win32Native.csproj as libuser32.so. Flashing a window's taskbar button is the Windows shell's work, which has
   no counterpart here (Xvfb has no taskbar): the call is taken and nothing flashes. Like Windows, it returns
   whether the window was drawn active before the call, which it never is here. */
#include <stdint.h>

typedef struct
{
    uint32_t size;
    void *window;
    uint32_t flags;
    uint32_t count;
    uint32_t timeout;
} FlashInfo;

int FlashWindowEx(const FlashInfo *info)
{
    (void)info;
    return 0;
}
