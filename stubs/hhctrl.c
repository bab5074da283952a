/* Stand-in for hhctrl.ocx, Windows' HTML Help viewer, which M4872AUpdate asks to show its help
 * file. No viewer is rebuilt: HtmlHelpA checks that the file is a compiled help file (one begins
 * with "ITSF"), prints what it was asked to show, and returns a window handle; 0 when the file
 * cannot be opened or is not one. src/App.config maps hhctrl.ocx onto this library. */
#include <stdio.h>
#include <string.h>

int HtmlHelpA(int caller, const char *file, int command, int data)
{
    char magic[4] = { 0 };
    FILE *chm = fopen(file, "rb");
    if (!chm) return 0;
    size_t got = fread(magic, 1, sizeof magic, chm);
    fclose(chm);
    if (got != sizeof magic || memcmp(magic, "ITSF", 4) != 0) return 0;
    printf("HtmlHelp: command %d (data %d) for window %d: showing %s\n", command, data, caller, file);
    fflush(stdout);
    return 0x4872;
}
