/* Stand-in for user32.dll under Mono, which probes libuser32.dll.so beside the exe.
 * Only the entry points the program declares: FlashWindowEx (MainForm), SendMessage
 * (TabControlCustom3) and HideCaret/ShowCaret (Utils). Mono's windows are not native
 * Win32 windows, so there is no taskbar button to flash, no native tab control to send
 * font or hit-test messages to and no native caret: each call does nothing and answers
 * as Win32 does for that case. Built by NEOcontrol.vbproj with gcc. */
#include <stdint.h>

typedef struct {
    uint32_t cbSize;
    void *hwnd;
    uint32_t dwFlags;
    uint32_t uCount;
    uint32_t dwTimeout;
} FLASHWINFO;

typedef struct {
    int32_t x, y;
    uint32_t flags;
} TCHITTESTINFO;

#define TCM_HITTEST (0x1300 + 13)
#define TCHT_NOWHERE 1

/* 0: the window was not active before the call. */
int32_t FlashWindowEx(FLASHWINFO *pfwi) { (void)pfwi; return 0; }

/* TCM_HITTEST: no tab under the point (-1, TCHT_NOWHERE); other messages: 0. */
intptr_t SendMessage(void *hwnd, int32_t msg, intptr_t wParam, intptr_t lParam)
{
    (void)hwnd; (void)wParam;
    if (msg == TCM_HITTEST) {
        if (lParam) ((TCHITTESTINFO *)lParam)->flags = TCHT_NOWHERE;
        return -1;
    }
    return 0;
}
intptr_t SendMessageA(void *hwnd, int32_t msg, intptr_t wParam, intptr_t lParam) { return SendMessage(hwnd, msg, wParam, lParam); }
intptr_t SendMessageW(void *hwnd, int32_t msg, intptr_t wParam, intptr_t lParam) { return SendMessage(hwnd, msg, wParam, lParam); }

/* Non-zero: success. */
int32_t HideCaret(int32_t hwnd) { (void)hwnd; return 1; }
int32_t ShowCaret(int32_t hwnd) { (void)hwnd; return 1; }
