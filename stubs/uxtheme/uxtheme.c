/* Stand-in for Windows' uxtheme.dll on non-Windows builds (Mono has none and throws
   DllNotFoundException): SetWindowTheme changes nothing and reports success (S_OK). */
int SetWindowTheme(void *hWnd, const void *textSubAppName, const void *textSubIdList)
{
    return 0;
}
