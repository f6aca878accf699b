/*
 * Stand-in for Windows' user32.dll, which this machine doesn't have (the window system is the
 * host's). Built with gcc into libuser32.so beside each program that uses CommonUtility; Mono
 * loads it for user32.dll. Only the calls CommonUtility makes: GetDC, ReleaseDC and SendMessage
 * (Printing.GetImage), SetForegroundWindow and ShowWindow (clsWin32Helper).
 */
#include <stdint.h>

/* The screen's device context: Windows answers GetDC(NULL) with a handle other than zero. */
static int screen_dc;

void *GetDC(void *hwnd) { (void)hwnd; return &screen_dc; }

int ReleaseDC(void *hwnd, void *hdc) { (void)hwnd; return hdc == &screen_dc; }

/* No window system answers here, so a message such as WM_PRINT draws nothing. */
intptr_t SendMessage(void *hwnd, int msg, void *wparam, int lparam)
{
    (void)hwnd; (void)msg; (void)wparam; (void)lparam;
    return 0;
}

/* Both succeed for any window handle other than zero. */
int SetForegroundWindow(void *hwnd) { return hwnd != 0; }

int ShowWindow(void *hwnd, int cmd) { (void)cmd; return hwnd != 0; }
