/* Stand-in for user32.dll, the window manager of the Windows desktop, built with gcc as libUser32.so,
 * which Mono loads for DllImport("User32.dll"). It holds the two calls with which 010's Program brings
 * its running instance forward. No window here has a user32 handle: Mono hands 0 as the
 * Process.MainWindowHandle of every process, and for a handle that names no window user32 does
 * nothing and answers FALSE (0). */

/* BOOL ShowWindowAsync(HWND hWnd, int nCmdShow): no window to show, FALSE. */
int ShowWindowAsync(void *hWnd, int nCmdShow)
{
    (void)hWnd;
    (void)nCmdShow;
    return 0;
}

/* BOOL SetForegroundWindow(HWND hWnd): no window to bring forward, FALSE. */
int SetForegroundWindow(void *hWnd)
{
    (void)hWnd;
    return 0;
}
