/* Stand-in for the Windows DLL user32.dll under Mono: a native library with only the three
   functions the program calls. There are no native windows here, so WindowFromPoint answers
   no window, SendMessage 0 and ReleaseCapture true. Built by src/part.vbproj into libuser32.so. */
typedef struct { int x; int y; } POINT;

void *WindowFromPoint(POINT p) { (void)p; return 0; }
int SendMessage(void *hWnd, int msg, int wParam, int lParam) { (void)hWnd; (void)msg; (void)wParam; (void)lParam; return 0; }
int ReleaseCapture(void) { return 1; }
