/* Stands in for kernel32.dll's OutputDebugStringA for the spelling checker (028), which logs its
   chosen options with it. The text goes to an attached debugger; no debugger is attached here, so
   it goes nowhere, as on Windows without one. */

void OutputDebugStringA(const char *lpOutputString)
{
    (void)lpOutputString;
}
