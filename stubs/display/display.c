/* Stand-in for the Windows display device (user32 GetDC and ReleaseDC, gdi32 GetDeviceCaps),
 * which Form1_Load asks for the screen's horizontal DPI. Mono maps the DLL names here through
 * the <dllmap> entries in ButhWatcher.exe.config. The screen is reported at the 100% baseline. */
#include <stdint.h>

#define LOGPIXELSX 88

intptr_t GetDC(int hwnd) { return 1; }

int ReleaseDC(int hwnd, intptr_t hdc) { return 1; }

int GetDeviceCaps(intptr_t hdc, int index) { return index == LOGPIXELSX ? 96 : 0; }
