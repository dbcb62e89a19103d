/* Stand-in for the Windows library user32.dll, built as libuser32.so beside the exe,
   where Mono looks for it. Holds the two functions that Form1 declares; with no
   window system of Windows behind them, they do nothing and report no error. */

int SendMessageA(void *hWnd, int wMsg, int wParam, int lParam)
{
    return 0;
}

int DestroyIcon(int hIcon)
{
    return 1;
}
