/* Stand-in for the Windows DLLs user32, gdi32 and kernel32 (built as libuser32.so, libgdi32.so,
 * libkernel32.so): the few calls the add-in and the tools make, with the plain answers of a
 * machine that has no windows: no parent window, rectangle 0 (failure), 96 dpi, handle 0. */
#include <string.h>

typedef struct { int left, top, right, bottom; } RECT;

long SetParent(long child, long parent) { (void)child; (void)parent; return 0; }
int GetWindowRect(long hwnd, RECT *rect) { (void)hwnd; if (rect) memset(rect, 0, sizeof *rect); return 0; }
long GetDC(long hwnd) { (void)hwnd; return 0; }
int ReleaseDC(long hwnd, long hdc) { (void)hwnd; (void)hdc; return 1; }
int GetDeviceCaps(long hdc, int index) { (void)hdc; (void)index; return 96; }
void *LoadLibraryA(const char *name) { (void)name; return 0; }
