/* Stand-in for the functions of Windows' user32.dll that ShowProgress calls (EnableWindow, and
   SetWindowLongW or, in a 64-bit process, SetWindowLongPtrW). user32.dll cannot be had under Mono
   on Linux; Mono finds this libuser32.so beside the program. Windows Forms under Mono keeps its own
   windows, so the calls only answer as the real ones do when nothing changes: EnableWindow says
   the window was not disabled before, SetWindowLongW and SetWindowLongPtrW that the previous value
   was 0. */
int EnableWindow(void *hWnd, int enable)
{
    (void)hWnd;
    (void)enable;
    return 0;
}

void *SetWindowLongW(void *hWnd, int nIndex, void *dwNewLong)
{
    (void)hWnd;
    (void)nIndex;
    (void)dwNewLong;
    return 0;
}

void *SetWindowLongPtrW(void *hWnd, int nIndex, void *dwNewLong)
{
    return SetWindowLongW(hWnd, nIndex, dwNewLong);
}
