/* Stand-in for Windows' winmm.dll, which clsSound calls through PlaySoundA. This machine has no
   Windows sound device: the stand-in plays nothing and prints on stderr the sound file it was
   asked to play. Built by start.sh as libwinmm.so beside PokerReplayer.exe, where Mono looks. */
#include <stdio.h>

int PlaySoundA(const char *name, int module, int flags)
{
    (void)module;
    (void)flags;
    fprintf(stderr, "PlaySound: %s\n", name ? name : "");
    fflush(stderr);
    return 1;
}
