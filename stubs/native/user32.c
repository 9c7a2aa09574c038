/* Stand-in for user32.dll (SendMessage, DestroyIcon), which IconSystem.GetIcon declares; built
   as libuser32.so. There are no windows' image lists or icon handles here: both return without
   effect. */
#include <stdint.h>

int SendMessage(void *hwnd, int wMsg, int wParam, void *lParam) { return 0; }

int DestroyIcon(void *hIcon) { return 1; }
