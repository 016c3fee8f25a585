/* Stand-in for the Windows user32.dll and kernel32.dll entry points that SuperGraphics.NET calls
 * only to relabel the buttons of its message boxes (Custom_MSGBOX, Module1.vb and
 * CNX_SynenorServe.vb). No hook is installed, so the boxes show with their stock captions. */
#include <stdint.h>
#include <unistd.h>
#include <sys/syscall.h>

int SetWindowsHookEx(int idHook, void *lpfn, void *hInstance, int threadId) { return 0; }
int UnhookWindowsHookEx(int idHook) { return 1; }
int CallNextHookEx(int idHook, int nCode, void *wParam, void *lParam) { return 0; }
int SetDlgItemText(void *hWnd, int nIDDlgItem, const char *lpString) { return 0; }
uint32_t GetCurrentThreadId(void) { return (uint32_t)syscall(SYS_gettid); }
