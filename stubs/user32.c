/* Stand-in for user32, which is not to be had here: the functions that QuickFileRenamer
   declares from it and calls, built as libuser32.so for Mono.
   - frmAbout: SystemParametersInfoA gives the work area, which is the whole screen of the
     X display that DISPLAY names (no window manager's panels are taken off), and 0 where
     there is no display; SetWindowPos answers success, as stacking is the window manager's.
   - clsBrowseFF: the windows of the shell's Browse For Folder dialog, a plain stand-in that
     draws nothing. shell32.c makes it with StandInCreateDialog: one dialog with two children,
     a "Button" whose text is "Cancel" and a "SysTreeView32" tree. Each window keeps its class,
     text, parent, rectangle and visibility; WM_CLOSE and DestroyWindow end the dialog; the
     dialog's other messages go to shell32.c. A handle that is not one of the dialog's gets
     the failure value. */
#include <string.h>
#include <X11/Xlib.h>

#define SPI_GETWORKAREA 48
#define WM_CLOSE 0x10
#define GW_NEXT 2
#define GW_CHILD 5

enum { DESKTOP = 0x7FFF0000, DIALOG, BUTTON, TREE };

typedef struct { int left, top, right, bottom; } RECT;
typedef int (*DIALOGPROC)(unsigned int msg, int wParam, const char *lParam);

struct window { const char *cls, *text; int parent, x, y, cx, cy, shown; };
static const struct window fresh[] = {
    { "#32770", "Browse For Folder", DESKTOP, 0, 0, 0, 0, 1 },
    { "Button", "Cancel", DIALOG, 0, 0, 0, 0, 1 },
    { "SysTreeView32", "", DIALOG, 0, 0, 0, 0, 1 },
};
static struct window windows[3];
static int dialog_open;
static DIALOGPROC dialog_proc;

static struct window *find(int hWnd)
{
    return dialog_open && hWnd >= DIALOG && hWnd <= TREE ? &windows[hWnd - DIALOG] : NULL;
}

static int copy_text(char *buffer, const char *text, int nMaxCount)
{
    int length = (int)strlen(text);
    if (nMaxCount <= 0) return 0;
    if (length > nMaxCount - 1) length = nMaxCount - 1;
    memcpy(buffer, text, length);
    buffer[length] = '\0';
    return length;
}

int StandInCreateDialog(DIALOGPROC proc)
{
    memcpy(windows, fresh, sizeof windows);
    dialog_proc = proc;
    dialog_open = 1;
    return DIALOG;
}

int SystemParametersInfoA(unsigned int uiAction, unsigned int uiParam, RECT *pvParam, unsigned int fWinIni)
{
    Display *display;
    if (uiAction != SPI_GETWORKAREA || !(display = XOpenDisplay(NULL))) return 0;
    pvParam->left = 0;
    pvParam->top = 0;
    pvParam->right = DisplayWidth(display, DefaultScreen(display));
    pvParam->bottom = DisplayHeight(display, DefaultScreen(display));
    XCloseDisplay(display);
    return 1;
}

int SetWindowPos(int hWnd, int hWndInsertAfter, int X, int Y, int cx, int cy, unsigned int uFlags)
{
    return 1;
}

int GetDesktopWindow(void)
{
    return DESKTOP;
}

int GetWindow(int hWnd, unsigned int uCmd)
{
    int parent, next;
    if (!find(hWnd)) return 0;
    if (uCmd == GW_CHILD) {
        parent = hWnd;
        next = DIALOG;
    } else if (uCmd == GW_NEXT) {
        parent = find(hWnd)->parent;
        next = hWnd + 1;
    } else return 0;
    for (; next <= TREE; next++)
        if (windows[next - DIALOG].parent == parent) return next;
    return 0;
}

int GetClassNameA(int hWnd, char *lpClassName, int nMaxCount)
{
    return find(hWnd) ? copy_text(lpClassName, find(hWnd)->cls, nMaxCount) : 0;
}

int GetWindowTextA(int hWnd, char *lpString, int nMaxCount)
{
    return find(hWnd) ? copy_text(lpString, find(hWnd)->text, nMaxCount) : 0;
}

int SetParent(int hWndChild, int hWndNewParent)
{
    struct window *child = find(hWndChild);
    int previous;
    if (!child) return 0;
    previous = child->parent;
    child->parent = hWndNewParent;
    return previous;
}

int GetWindowRect(int hWnd, RECT *lpRect)
{
    struct window *window = find(hWnd);
    if (!window) return 0;
    lpRect->left = window->x;
    lpRect->top = window->y;
    lpRect->right = window->x + window->cx;
    lpRect->bottom = window->y + window->cy;
    return 1;
}

int MoveWindow(int hWnd, int X, int Y, int nWidth, int nHeight, int bRepaint)
{
    struct window *window = find(hWnd);
    if (!window) return 0;
    window->x = X;
    window->y = Y;
    window->cx = nWidth;
    window->cy = nHeight;
    return 1;
}

int ShowWindow(int hWnd, int nCmdShow)
{
    struct window *window = find(hWnd);
    int was_shown;
    if (!window) return 0;
    was_shown = window->shown;
    window->shown = nCmdShow != 0;
    return was_shown;
}

int SendMessageA(int hWnd, unsigned int Msg, int wParam, const char *lParam)
{
    if (hWnd != DIALOG || !find(hWnd)) return 0;
    if (Msg == WM_CLOSE) {
        dialog_open = 0;
        return 0;
    }
    return dialog_proc(Msg, wParam, lParam);
}

int DestroyWindow(int hWnd)
{
    if (hWnd != DIALOG || !find(hWnd)) return 0;
    dialog_open = 0;
    return 1;
}
