/* Stand-in for the Windows calls that Module1_PrintSet declares from user32 and kernel32,
   so that ShowCenteredMessageBox runs under Mono. It hooks and moves no window: the message
   box shows where Mono puts it. The README's start command builds it beside the exe as
   libuser32.so and libkernel32.so. */
#include <unistd.h>
#include <sys/syscall.h>

typedef struct { int Left, Top, Right, Bottom; } RECT;

int GetCurrentThreadId(void) { return (int)syscall(SYS_gettid); }
int SetWindowsHookExA(int idHook, void *lpfn, int hmod, int dwThreadId) { return 1; }
int UnhookWindowsHookEx(int hHook) { return 1; }
int SetWindowPos(int hwnd, int after, int x, int y, int cx, int cy, int flags) { return 1; }
int FindWindowA(const char *lpClassName, const char *lpWindowName) { return 0; }
int GetWindowLongA(int hwnd, int nIndex) { return 0; }
int GetWindowRect(int hwnd, RECT *lpRect)
{
    lpRect->Left = lpRect->Top = lpRect->Right = lpRect->Bottom = 0;
    return 1;
}
