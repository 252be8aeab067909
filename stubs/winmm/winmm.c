/* Stand-in for Windows' winmm.dll (the multimedia library): a sound device cannot be had here.
   It exports only what the program calls, mciSendString. It plays nothing: each command is
   written to standard error and answered 0 (success); a return buffer, where one is given, is
   left an empty string. Mono loads it as libwinmm.so from the program's folder. */
#include <stdio.h>

int mciSendString(const char *command, char *returnString, int returnLength, void *callback)
{
    (void)callback;
    fprintf(stderr, "mciSendString: %s\n", command ? command : "");
    fflush(stderr);
    if (returnString != NULL && returnLength > 0)
        returnString[0] = '\0';
    return 0;
}
