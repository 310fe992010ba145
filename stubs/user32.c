/*
 * Stand-in for the Windows system DLLs (kernel32.dll, user32.dll) that the program calls through
 * DllImport. Windows itself can't be had here: this library, built with the soname libuser32.so
 * and loaded with LD_PRELOAD, answers the two calls that the program reaches.
 */
#include <stddef.h>

/* No Windows module is loaded in this process, so no module handle is found:
   NativeMethods.GetSystemString then returns its default text. */
void *GetModuleHandle(const char *module_name)
{
    (void)module_name;
    return NULL;
}

/* There is no window manager to flash a window: nothing is flashed, which the call reports as
   FALSE, as Windows reports a window that was not active. */
int FlashWindowEx(const void *flash_info)
{
    (void)flash_info;
    return 0;
}
