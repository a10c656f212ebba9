/*
 * Stand-in for Windows' user32.dll under Mono (plain stand-in, not the Windows library).
 * Mono loads libuser32.so from the program's folder for DllImport("user32.dll").
 * There are no Win32 windows here: every function reports plainly that nothing was done,
 * except RegisterWindowMessageW, which hands out a stable number per message name, and
 * IsWindowEnabled, which finds every window enabled.
 */
#include <stdint.h>
#include <stdlib.h>
#include <string.h>

typedef uint16_t WCHAR;

/* Registered names, in order of registration; number = 0xC000 + index. */
static WCHAR **namen = NULL;
static unsigned int anzahl = 0;

static size_t wlen(const WCHAR *s) { size_t n = 0; while (s[n]) n++; return n; }

static int wgleich(const WCHAR *a, const WCHAR *b)
{
    /* Window message names compare without regard to case (ASCII letters). */
    for (;; a++, b++) {
        WCHAR x = *a, y = *b;
        if (x >= 'a' && x <= 'z') x -= 32;
        if (y >= 'a' && y <= 'z') y -= 32;
        if (x != y) return 0;
        if (!x) return 1;
    }
}

unsigned int RegisterWindowMessageW(const WCHAR *name)
{
    unsigned int i;
    if (!name || !*name) return 0;
    for (i = 0; i < anzahl; i++)
        if (wgleich(namen[i], name)) return 0xC000 + i;
    if (anzahl >= 0x4000) return 0;          /* range 0xC000-0xFFFF is full */
    WCHAR **neu = realloc(namen, (anzahl + 1) * sizeof *namen);
    if (!neu) return 0;
    namen = neu;
    size_t n = (wlen(name) + 1) * sizeof(WCHAR);
    namen[anzahl] = malloc(n);
    if (!namen[anzahl]) return 0;
    memcpy(namen[anzahl], name, n);
    return 0xC000 + anzahl++;
}

int SetProcessDPIAware(void) { return 0; }
int PostMessageW(void *hWnd, int msg, intptr_t wParam, intptr_t lParam) { return 0; }
int AllowSetForegroundWindow(int processId) { return 0; }
int SetForegroundWindow(void *hWnd) { return 0; }
int IsIconic(void *hWnd) { return 0; }
int IsWindowEnabled(void *hWnd) { return 1; }
int ShowWindow(void *hWnd, int nCmdShow) { return 0; }
void *MonitorFromWindow(void *hWnd, int flags) { return NULL; }
int SetWindowPos(void *hWnd, void *after, int x, int y, int cx, int cy, int flags) { return 0; }
intptr_t SendMessageW(void *hWnd, int msg, intptr_t wParam, const WCHAR *lParam) { return 0; }
