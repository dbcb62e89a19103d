/* Stand-in for the Windows library shell32.dll, built as libshell32.so beside the exe,
   where Mono looks for it. Holds the one function that Form1 declares.
   SHGetFileInfoA answers as a shell with no icons would: no image list, icon index 0. */
#include <string.h>

int SHGetFileInfoA(const char *path, unsigned int attributes, void *psfi, unsigned int cbFileInfo, unsigned int flags)
{
    memset(psfi, 0, cbFileInfo);
    return 0;
}
