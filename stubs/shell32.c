/* Stand-in for Windows' Shell32.dll, which this machine lacks. Mono finds this libShell32.so beside
   the assembly whose DllImport names Shell32.dll. SHChangeNotify only reports the event on stderr. */
#include <stdio.h>

int SHChangeNotify(int wEventID, int uFlags, int dwItem1, int dwItem2)
{
    fprintf(stderr, "SHChangeNotify(0x%X, %d, %d, %d)\n", wEventID, uFlags, dwItem1, dwItem2);
    return 0;
}
