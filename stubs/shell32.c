/* Stand-in for the one function of Windows' shell32.dll that UIHelpersMod calls, built as
   libshell32.so beside App.exe. This machine has no Windows icon resources, so no handle is
   returned and UIHelpersMod makes its own blank placeholder. */
#include <stddef.h>

void *ExtractIcon(void *hInst, const char *lpszExeFileName, int nIconIndex)
{
    return NULL;
}
