/* Stands in for hhctrl.ocx (the Windows HTML Help viewer) under Mono: there is no help viewer, so no
   help window is opened and the window handle returned is null. */
#include <stdint.h>

intptr_t HtmlHelpW(int hwndCaller, const void *pszFile, unsigned uCommand, intptr_t dwData)
{
    (void)hwndCaller; (void)pszFile; (void)uCommand; (void)dwData;
    return 0;
}
