/* Stand-in for Windows' user32.dll (the window manager), built as libuser32.so for Mono.
   It knows no other process's window: menus and styles answer success, GetWindowRect fails. */
#include <stdint.h>
#include "stublog.h"

int GetSystemMenu(int hwnd, int bRevert)
{
    stub_log("GetSystemMenu %d %d", hwnd, bRevert);
    return hwnd ? 0x1000 : 0;
}

int ModifyMenuA(int hMenu, int uItem, int fByPos, int newID, const char *lpNewItem)
{
    stub_log("ModifyMenuA %d %d %d %d %s", hMenu, uItem, fByPos, newID, lpNewItem ? lpNewItem : "");
    return 1;
}

int SetMenuItemBitmaps(int hMenu, int uItem, int fByPos, int hBitmapUnchecked, int hBitmapChecked)
{
    stub_log("SetMenuItemBitmaps %d %d %d %d %d", hMenu, uItem, fByPos, hBitmapUnchecked, hBitmapChecked);
    return 1;
}

int RemoveMenu(int hMenu, int nPosition, int wFlags)
{
    stub_log("RemoveMenu %d %d %d", hMenu, nPosition, wFlags);
    return 1;
}

int SetMenuDefaultItem(int hMenu, int uItem, int fByPos)
{
    stub_log("SetMenuDefaultItem %d %d %d", hMenu, uItem, fByPos);
    return 1;
}

uint32_t GetWindowLong(intptr_t hwnd, int nIndex)
{
    stub_log("GetWindowLong %ld %d", (long)hwnd, nIndex);
    return 0;
}

int SetWindowLong(intptr_t hwnd, int nIndex, uint32_t dwNewLong)
{
    stub_log("SetWindowLong %ld %d 0x%x", (long)hwnd, nIndex, dwNewLong);
    return 0;
}

int GetWindowRect(intptr_t hWnd, int32_t *lpRect)
{
    stub_log("GetWindowRect %ld", (long)hWnd);
    return 0;
}

int SendMessage(intptr_t hWnd, uint32_t Msg, intptr_t wParam, intptr_t lParam)
{
    stub_log("SendMessage %ld 0x%x %ld %ld", (long)hWnd, Msg, (long)wParam, (long)lParam);
    return 0;
}

void GetClassName(intptr_t hWnd, char *lpClassName, int nMaxCount)
{
    stub_log("GetClassName %ld %d", (long)hWnd, nMaxCount);
    if (lpClassName && nMaxCount > 0)
        lpClassName[0] = 0;
}
