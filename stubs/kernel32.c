/* Stand-in for kernel32.dll, which can't be had off Windows: the one function that
   Create Album Cover calls, for Mono, mapped to this library in "Create Album Cover.exe.config".
   Off Windows a program started from a terminal already writes to it, so attaching to the
   parent's console succeeds whenever there is a terminal to write to. */
#include <unistd.h>

int AttachConsole(int process_id)
{
    (void)process_id;
    return isatty(STDOUT_FILENO) || isatty(STDERR_FILENO);
}
