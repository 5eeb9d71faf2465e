/*
 * Stand-in for the two kernel32.dll console functions that LandXMLConvert.vb declares.
 * Mono on Linux has no kernel32.dll: src/App.config maps it to libkernel32.so, built from
 * this file next to LandXMLConvert.exe. It is not the Windows library.
 */
#include <fcntl.h>

/* The process can write to a console when its standard output is open. */
int AttachConsole(int dwProcessId)
{
    (void)dwProcessId;
    return fcntl(1, F_GETFD) != -1;
}

/* Nothing to release: standard output stays with the process. */
int FreeConsole(void)
{
    return 1;
}
