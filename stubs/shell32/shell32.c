/* Stand-in for Windows' shell32.dll, which does not exist here: only IsUserAnAdmin, which the
   programs import by the ordinal alias "#680". On this machine administrator rights mean root. */
#include <unistd.h>

int IsUserAnAdmin(void)
{
    return geteuid() == 0;
}
