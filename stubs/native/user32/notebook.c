/* Stands in for user32.dll's WinHelp (the Windows help engine) for the notebook helpers'
   "What's this?" pop-ups (i2.Notebook.Internal.WinHelpWTH) and the plug-ins' context help. There
   is no WinHelp engine here to read a .hlp file, so no help opens and the call fails, returning
   FALSE as WinHelp does. */

int WinHelpW(void *hWndMain, const unsigned short *lpszHelp, unsigned uCommand, void *dwData)
{
    (void)hWndMain; (void)lpszHelp; (void)uCommand; (void)dwData;
    return 0;
}
