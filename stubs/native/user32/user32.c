/* Stands in for user32.dll (Windows window manager) under Mono: there is no Windows keyboard or
   message queue here, so no key is down or toggled and no message is waiting. */

/* Key state of a virtual key in the low 16 bits: high bit down, low bit toggled. */
int GetKeyState(int nVirtKey)
{
    (void)nVirtKey;
    return 0;
}

/* Looks for a message in the thread's queue; the queue is always empty, so lpMsg is left as it is. */
int PeekMessageA(void *lpMsg, int hWnd, unsigned wMsgFilterMin, unsigned wMsgFilterMax, unsigned wRemoveMsg)
{
    (void)lpMsg; (void)hWnd; (void)wMsgFilterMin; (void)wMsgFilterMax; (void)wRemoveMsg;
    return 0;
}
