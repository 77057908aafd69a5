/* Stand-in for the two functions of Windows' user32.dll that ShowProgress calls (EnableWindow and
   SetWindowLongW). user32.dll cannot be had under Mono on Linux; Mono finds this libuser32.so
   beside the program. Windows Forms under Mono keeps its own windows, so both calls only answer
   as the real ones do when nothing changes: EnableWindow says the window was not disabled before,
   SetWindowLongW that the previous value was 0. */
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
