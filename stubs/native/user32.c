/* Stand-in for the Windows user32.dll, used only off Windows under Mono (mapped by dllmap):
   FindWindowA (user32 has no plain FindWindow) knows only the taskbar ("Shell_TrayWnd");
   GetWindowRect gives it as a 40-pixel bar along the bottom of the X screen ($DISPLAY). */
#include <strings.h>
#include <X11/Xlib.h>

#define TRAY ((void *)1)

void *FindWindowA(const char *cls, const char *name)
{
    return cls && strcasecmp(cls, "Shell_TrayWnd") == 0 ? TRAY : 0;
}

/* r: Left, Top, Right, Bottom. */
int GetWindowRect(void *h, int *r)
{
    Display *d;
    Screen *s;
    if (h != TRAY || !(d = XOpenDisplay(NULL))) return 0;
    s = DefaultScreenOfDisplay(d);
    r[0] = 0;
    r[1] = HeightOfScreen(s) - 40;
    r[2] = WidthOfScreen(s);
    r[3] = HeightOfScreen(s);
    XCloseDisplay(d);
    return 1;
}
