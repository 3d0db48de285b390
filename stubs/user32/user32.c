/* Stand-in for Windows' user32.dll (this machine has no Windows): the window, menu and message calls that the
 * suite's jobs make, under the entry names their declarations use. Mono's windows are not Windows windows, so
 * these calls can't reach them: each changes nothing and returns what Windows returns for a call that had no
 * effect (no message handled, no style, no menu item chosen, no window found), so the code runs on. */
#include <stdint.h>
#include <string.h>

typedef intptr_t HWND;
typedef struct { int32_t x, y; } POINT;

/* messages: not handled */
intptr_t SendMessage(HWND h, uint32_t msg, intptr_t w, intptr_t l) { (void)h; (void)msg; (void)w; (void)l; return 0; }
intptr_t SendMessageA(HWND h, uint32_t msg, intptr_t w, intptr_t l) { return SendMessage(h, msg, w, l); }
int SendNotifyMessageA(HWND h, uint32_t msg, intptr_t w, intptr_t l) { (void)h; (void)msg; (void)w; (void)l; return 0; }

/* window data: none kept */
int32_t GetWindowLong(HWND h, int i) { (void)h; (void)i; return 0; }
int32_t GetWindowLongA(HWND h, int i) { (void)h; (void)i; return 0; }
intptr_t GetWindowLongPtr(HWND h, int i) { (void)h; (void)i; return 0; }
int32_t SetWindowLong(HWND h, int i, int32_t v) { (void)h; (void)i; (void)v; return 0; }
int32_t SetWindowLongA(HWND h, int i, int32_t v) { (void)h; (void)i; (void)v; return 0; }

/* drawing: nothing is held back, so there is nothing to lock */
int LockWindowUpdate(HWND h) { (void)h; return 1; }

/* placement and activation: nothing moves */
int BringWindowToTop(HWND h) { (void)h; return 0; }
int SetForegroundWindow(HWND h) { (void)h; return 0; }
int ShowWindow(HWND h, int cmd) { (void)h; (void)cmd; return 0; }
int SetWindowPos(HWND h, HWND after, int x, int y, int cx, int cy, uint32_t f) { (void)h; (void)after; (void)x; (void)y; (void)cx; (void)cy; (void)f; return 0; }
HWND SetParent(HWND child, HWND parent) { (void)child; (void)parent; return 0; }
int DestroyWindow(HWND h) { (void)h; return 0; }
int DestroyIcon(intptr_t h) { (void)h; return 0; }
int GetWindowPlacement(HWND h, void *wp) { (void)h; (void)wp; return 0; }
int SetWindowPlacement(HWND h, const void *wp) { (void)h; (void)wp; return 0; }
int GetWindowRect(HWND h, void *rect) { (void)h; (void)rect; return 0; }
int ScreenToClient(HWND h, POINT *p) { (void)h; (void)p; return 0; }

/* where the pointer is: no screen reached, so the origin */
int GetCursorPos(POINT *p) { if (p) { p->x = 0; p->y = 0; } return 1; }

/* look-ups: no Windows window is found */
HWND GetForegroundWindow(void) { return 0; }
uint32_t GetWindowThreadProcessId(HWND h, uint32_t *pid) { (void)h; if (pid) *pid = 0; return 0; }
HWND GetWindow(HWND h, uint32_t cmd) { (void)h; (void)cmd; return 0; }
HWND FindWindow(const char *cls, const char *name) { (void)cls; (void)name; return 0; }
HWND FindWindowA(const char *cls, const char *name) { return FindWindow(cls, name); }
HWND FindWindowEx(HWND parent, HWND after, const char *cls, const char *name) { (void)parent; (void)after; (void)cls; (void)name; return 0; }
HWND FindWindowExA(HWND parent, HWND after, const char *cls, const char *name) { return FindWindowEx(parent, after, cls, name); }
int IsWindowEnabled(HWND h) { (void)h; return 0; }
/* a window with no pop-ups answers itself */
HWND GetLastActivePopup(HWND h) { return h; }

/* menus: none is shown, so no item is chosen */
intptr_t CreatePopupMenu(void) { return 0; }
int AppendMenuA(intptr_t m, uint32_t f, uintptr_t id, const char *item) { (void)m; (void)f; (void)id; (void)item; return 0; }
int SetMenuDefaultItem(intptr_t m, uint32_t item, uint32_t byPos) { (void)m; (void)item; (void)byPos; return 0; }
int TrackPopupMenu(intptr_t m, uint32_t f, int x, int y, int r, HWND h, const void *rc) { (void)m; (void)f; (void)x; (void)y; (void)r; (void)h; (void)rc; return 0; }
int DestroyMenu(intptr_t m) { (void)m; return 0; }
