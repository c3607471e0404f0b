/* Stand-in for User32.dll, which can't be had here: the calls that DateTimePickerEx makes to restyle
 * its drop-down calendar (SendMessage, GetWindowLong, SetWindowLong, SetWindowPos), and GetWindowRect
 * for reading a size back. Not Windows: per window handle it keeps a style and a size, and answers
 * the month calendar's messages from them. QuaveVia.dll.config maps User32.dll to this library. */
#include <stdint.h>

#define DTM_GETMONTHCAL 0x1008
#define MCM_GETMINREQRECT 0x1009
#define MCM_GETMAXTODAYWIDTH 0x1015
#define GWL_STYLE (-16)
#define MCS_WEEKNUMBERS 0x4
#define MCS_NOTODAY 0x10

/* Sizes of the calendar this stand-in reports, in pixels. */
#define CALENDAR_WIDTH 164
#define CALENDAR_HEIGHT 142
#define WEEKNUMBERS_WIDTH 20
#define TODAY_HEIGHT 18
#define TODAY_WIDTH 150

typedef struct { int32_t left, top, right, bottom; } RECT;
typedef struct { intptr_t hwnd, monthcal; int32_t style, cx, cy; } WINDOW;

#define MAX_WINDOWS 1024
static WINDOW windows[MAX_WINDOWS];
static int count;

static WINDOW *find(intptr_t hwnd)
{
    for (int i = 0; i < count; i++)
        if (windows[i].hwnd == hwnd)
            return &windows[i];
    if (count == MAX_WINDOWS)
        count = 0;
    windows[count] = (WINDOW){ .hwnd = hwnd };
    return &windows[count++];
}

int32_t SendMessage(intptr_t hwnd, int32_t msg, intptr_t wparam, intptr_t lparam)
{
    WINDOW *w = find(hwnd);
    RECT *rc = (RECT *)lparam;
    (void)wparam;
    switch (msg) {
    case DTM_GETMONTHCAL:
        /* A picker's calendar gets a handle no real window has: a negative number. */
        if (!w->monthcal)
            w->monthcal = -1 - (intptr_t)(w - windows);
        return (int32_t)w->monthcal;
    case MCM_GETMINREQRECT:
        rc->left = rc->top = 0;
        rc->right = CALENDAR_WIDTH + (w->style & MCS_WEEKNUMBERS ? WEEKNUMBERS_WIDTH : 0);
        rc->bottom = CALENDAR_HEIGHT + (w->style & MCS_NOTODAY ? 0 : TODAY_HEIGHT);
        return 1;
    case MCM_GETMAXTODAYWIDTH:
        return TODAY_WIDTH;
    default:
        return 0;
    }
}

int32_t GetWindowLong(intptr_t hwnd, int32_t index)
{
    return index == GWL_STYLE ? find(hwnd)->style : 0;
}

int32_t SetWindowLong(intptr_t hwnd, int32_t index, int32_t value)
{
    WINDOW *w = find(hwnd);
    int32_t old = w->style;
    if (index != GWL_STYLE)
        return 0;
    w->style = value;
    return old;
}

int32_t SetWindowPos(intptr_t hwnd, intptr_t after, int32_t x, int32_t y, int32_t cx, int32_t cy, int32_t flags)
{
    WINDOW *w = find(hwnd);
    (void)after; (void)x; (void)y; (void)flags;
    w->cx = cx;
    w->cy = cy;
    return 1;
}

int32_t GetWindowRect(intptr_t hwnd, RECT *rc)
{
    WINDOW *w = find(hwnd);
    rc->left = rc->top = 0;
    rc->right = w->cx;
    rc->bottom = w->cy;
    return 1;
}
