/* Plain stand-in for the game program PopMM launches (a host program that can't be had), built by game.csproj into
   build/bin/game/, a game folder as PopMM's default setting finds it: PopMM starts the path of its setting bb:vc
   (PopMM.ini; default bb:vd) from the game's folder and watches the process named bb:vg
   (008_PopMM/src/GameProcessMonitor.vb). Mono names a process after its executable file, so the program is the file
   bb:vg and bb:vd a link to it. It prints its command line, puts a nonzero byte where the watcher reads that the game
   has started (address 0x894D04), and runs until it is closed. */
#define _GNU_SOURCE
#include <stdio.h>
#include <sys/mman.h>
#include <unistd.h>

int main(int argc, char **argv)
{
    for (int i = 1; i < argc; i++)
    {
        printf("%s%s", argv[i], i + 1 < argc ? " " : "\n");
    }
    fflush(stdout);
    unsigned char *page = mmap((void *)0x894000, 4096, PROT_READ | PROT_WRITE, MAP_PRIVATE | MAP_ANONYMOUS | MAP_FIXED_NOREPLACE, -1, 0);
    if (page != MAP_FAILED)
    {
        page[0xD04] = 1;
    }
    for (;;)
    {
        pause();
    }
}
