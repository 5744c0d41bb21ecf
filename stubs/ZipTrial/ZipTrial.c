/* Stand-in for ZipTrial.dll, the trial-licence library that cannot be had. It exports only
   ReadSettingsStr, which always refuses: any non-zero result leaves the plug-in unregistered. */
unsigned int ReadSettingsStr(const char *keyCode, void *hWnd)
{
    (void)keyCode;
    (void)hWnd;
    return 1;
}
