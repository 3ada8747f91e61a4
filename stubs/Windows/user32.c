/* Stand-in for user32.dll's ReleaseCapture and SendMessage, loaded by Mono as libuser32.so.
   DropForm_No_Title calls them to let the Windows window manager drag a borderless window;
   that part belongs to the window manager, so here they return and do nothing. */
int ReleaseCapture(void) { return 1; }

int SendMessage(void *hwnd, int msg, int wparam, int lparam) { return 0; }
