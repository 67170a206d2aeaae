/* Stand-in for the two functions of Windows' user32.dll that UIHelpersMod calls, built as
   libuser32.so beside App.exe. This machine has no cue banners and no icon handles to free. */

int SendMessage(void *hWnd, int msg, int wParam, const char *lParam)
{
    return 0;
}

int DestroyIcon(void *handle)
{
    return 1;
}
