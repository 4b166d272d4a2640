/* Stand-in for winmm.dll, Windows' multimedia DLL (sound and MCI playback: a device and a
   renderer). Mono finds it as libwinmm.so beside the program. Each call answers as Windows does
   when it succeeds. */

int PlaySoundA(const char *sound, int module, int flags)
{
    return 1; /* TRUE */
}

int mciSendStringA(const char *command, char *returnString, int returnLength, int callback)
{
    if (returnString && returnLength > 0) returnString[0] = '\0';
    return 0; /* no error */
}
