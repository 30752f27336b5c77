/*
 * Stand-in for WinHelpA of Windows' user32, which is not on this machine: the Windows Help host
 * is not rebuilt here. Mono loads this library as "user32" (libuser32.so on LD_LIBRARY_PATH) for
 * xtCommonSubroutine.WinHelpByStr and WinHelpByNum. It reports the help file, command and data it
 * was asked for on standard error and returns nonzero, as WinHelp does when it succeeds.
 *
 *   gcc -shared -fPIC -o stubs/libuser32.so stubs/user32.c
 */
#include <stdio.h>
#include <stdint.h>

/* WinHelp commands whose data is a string; for every other command it is a number. */
#define HELP_KEY 0x0101
#define HELP_COMMAND 0x0102
#define HELP_PARTIALKEY 0x0105
#define HELP_MULTIKEY 0x0201

int WinHelpA(int32_t hwnd, const char *help_file, uint32_t command, intptr_t data)
{
    int text = command == HELP_KEY || command == HELP_COMMAND || command == HELP_PARTIALKEY
        || command == HELP_MULTIKEY;
    fprintf(stderr, "WinHelp stand-in: file=%s command=0x%X data=", help_file ? help_file : "", command);
    if (text)
        fprintf(stderr, "\"%s\"\n", data ? (const char *)data : "");
    else
        fprintf(stderr, "%d\n", (int32_t)data);
    (void)hwnd;
    return 1;
}
