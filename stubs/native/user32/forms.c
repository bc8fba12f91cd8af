/* Stand-in for the user32.dll functions that i2.Windows.Forms (026) calls, for Mono on Linux.
 * The windows of the controls belong to Mono, so a message sent here reaches no window. What the
 * list view needs is answered from a small table, as a list view and its header would answer:
 * LVM_GETHEADER gives a header handle of its own, HDM_GETITEM/HDM_SETITEM read and keep each
 * header item's format flags (the sort arrow) and bitmap, LVM_SET/GETEXTENDEDLISTVIEWSTYLE keep the
 * extended styles, LVM_GETCOLUMNORDERARRAY gives the columns in their own order. Every other
 * message gets 0. FindWindowEx finds no native child window; GetSysColorBrush hands out one
 * handle per system colour. */
#include <stdint.h>
#include <stddef.h>

#define LVM_GETHEADER 0x101F
#define LVM_SETEXTENDEDLISTVIEWSTYLE 0x1036
#define LVM_GETEXTENDEDLISTVIEWSTYLE 0x1037
#define LVM_GETCOLUMNORDERARRAY 0x103B
#define HDM_GETITEMW 0x120B
#define HDM_SETITEMW 0x120C
#define HDI_FORMAT 0x04
#define HDI_BITMAP 0x10
/* Header handles lie above every 32-bit window handle, so they never name a real window. */
#define HEADER_OFFSET ((intptr_t)1 << 32)

typedef struct {
	uint32_t mask; int32_t cxy; void *pszText; intptr_t hbm; int32_t cchTextMax; int32_t fmt;
	intptr_t lParam; int32_t iImage; int32_t iOrder; uint32_t type; void *pvFilter;
} HDITEMW;

typedef struct { intptr_t hwnd; int32_t index; int32_t fmt; intptr_t hbm; } Entry;

#define MAX_ENTRIES 512
static Entry entries[MAX_ENTRIES];
static int entryCount;

/* The entry of (hwnd, index), made on first use; index -1 holds a list view's extended style.
 * When the table is full the oldest entry is reused. */
static Entry *find(intptr_t hwnd, int32_t index)
{
	int i;
	for (i = 0; i < entryCount; i++)
		if (entries[i].hwnd == hwnd && entries[i].index == index)
			return &entries[i];
	i = entryCount < MAX_ENTRIES ? entryCount++ : 0;
	entries[i].hwnd = hwnd; entries[i].index = index; entries[i].fmt = 0; entries[i].hbm = 0;
	return &entries[i];
}

intptr_t SendMessageW(intptr_t hwnd, uint32_t msg, intptr_t wParam, intptr_t lParam)
{
	Entry *e;
	HDITEMW *item = (HDITEMW *)lParam;
	int32_t old, i;
	switch (msg) {
	case LVM_GETHEADER:
		return hwnd + HEADER_OFFSET;
	case LVM_SETEXTENDEDLISTVIEWSTYLE:
		e = find(hwnd, -1);
		old = e->fmt;
		/* A zero mask changes every style. */
		e->fmt = wParam ? ((old & ~(int32_t)wParam) | ((int32_t)lParam & (int32_t)wParam)) : (int32_t)lParam;
		return old;
	case LVM_GETEXTENDEDLISTVIEWSTYLE:
		return find(hwnd, -1)->fmt;
	case LVM_GETCOLUMNORDERARRAY:
		for (i = 0; i < (int32_t)wParam; i++)
			((int32_t *)lParam)[i] = i;
		return 1;
	case HDM_GETITEMW:
		if (hwnd < HEADER_OFFSET || item == NULL) return 0;
		e = find(hwnd, (int32_t)wParam);
		if (item->mask & HDI_FORMAT) item->fmt = e->fmt;
		if (item->mask & HDI_BITMAP) item->hbm = e->hbm;
		return 1;
	case HDM_SETITEMW:
		if (hwnd < HEADER_OFFSET || item == NULL) return 0;
		e = find(hwnd, (int32_t)wParam);
		if (item->mask & HDI_FORMAT) e->fmt = item->fmt;
		if (item->mask & HDI_BITMAP) e->hbm = item->hbm;
		return 1;
	}
	return 0;
}

/* The names Mono looks for when a declaration does not name the W entry point. */
intptr_t SendMessage(intptr_t hwnd, uint32_t msg, intptr_t wParam, intptr_t lParam)
{
	return SendMessageW(hwnd, msg, wParam, lParam);
}

intptr_t SendMessageA(intptr_t hwnd, uint32_t msg, intptr_t wParam, intptr_t lParam)
{
	return SendMessageW(hwnd, msg, wParam, lParam);
}

intptr_t FindWindowExW(intptr_t parent, intptr_t childAfter, const uint16_t *className, const uint16_t *windowName)
{
	return 0;
}

/* COLOR_SCROLLBAR (0) to COLOR_MENUBAR (30); other indexes have no brush. */
intptr_t GetSysColorBrush(int32_t index)
{
	return index >= 0 && index <= 30 ? 0x1000 + index : 0;
}
