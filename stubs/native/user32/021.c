/* Stand-in for the user32.dll functions that i2.Notebook.Support (021) and the XML importer (041)
 * call, for Mono on Linux. The windows belong to Mono, so there is no native surface to paint:
 * BeginPaint and GetDC hand out a device context that draws on a small off-screen surface (a GDI+
 * graphics of the running libgdiplus, which is what Graphics.FromHdc takes under Mono), freed by
 * EndPaint and ReleaseDC; the update rectangle is empty. The cursor is where the X server has the
 * pointer (libX11 loaded at run time, on a connection of its own to $DISPLAY), at the screen's origin
 * when there is no display; no top-level window of the host's class exists (WinHelp is in notebook.c). */
#include <stdint.h>
#include <dlfcn.h>

typedef struct { int32_t left, top, right, bottom; } RECT;
typedef struct { intptr_t hdc; int32_t fErase; RECT rcPaint; int32_t fRestore, fIncUpdate; uint8_t rgbReserved[32]; } PAINTSTRUCT;
typedef struct { int32_t x, y; } POINT;
typedef int (*CreateBitmapFn)(int, int, int, int, void *, void **);
typedef int (*ContextFn)(void *, void **);
typedef int (*DeleteFn)(void *);
typedef void *(*OpenDisplayFn)(const char *);
typedef unsigned long (*RootWindowFn)(void *);
typedef int (*QueryPointerFn)(void *, unsigned long, unsigned long *, unsigned long *, int *, int *, int *, int *, unsigned int *);

#define MAX_SURFACES 64
#define FORMAT_32BPP_ARGB 0x26200A
static struct { void *graphics, *image; } surfaces[MAX_SURFACES];

static void *gdiplus(const char *name)
{
	static void *lib;
	if (!lib) lib = dlopen("libgdiplus.so.0", RTLD_LAZY);
	return lib ? dlsym(lib, name) : 0;
}

/* A graphics on a new 1x1 bitmap, kept in the table until freed; 0 if none can be made. */
static intptr_t newSurface(void)
{
	CreateBitmapFn create = (CreateBitmapFn)gdiplus("GdipCreateBitmapFromScan0");
	ContextFn context = (ContextFn)gdiplus("GdipGetImageGraphicsContext");
	void *image = 0, *graphics = 0;
	int i;
	for (i = 0; i < MAX_SURFACES && surfaces[i].graphics; i++)
		;
	if (i == MAX_SURFACES || !create || !context || create(1, 1, 0, FORMAT_32BPP_ARGB, 0, &image) != 0)
		return 0;
	if (context(image, &graphics) != 0) {
		((DeleteFn)gdiplus("GdipDisposeImage"))(image);
		return 0;
	}
	surfaces[i].graphics = graphics;
	surfaces[i].image = image;
	return (intptr_t)graphics;
}

static int freeSurface(intptr_t hdc)
{
	int i;
	for (i = 0; i < MAX_SURFACES; i++)
		if (hdc && (intptr_t)surfaces[i].graphics == hdc) {
			((DeleteFn)gdiplus("GdipDeleteGraphics"))(surfaces[i].graphics);
			((DeleteFn)gdiplus("GdipDisposeImage"))(surfaces[i].image);
			surfaces[i].graphics = surfaces[i].image = 0;
			return 1;
		}
	return 0;
}

intptr_t BeginPaint(intptr_t hwnd, PAINTSTRUCT *ps)
{
	RECT empty = { 0, 0, 0, 0 };
	ps->fErase = 0;
	ps->rcPaint = empty;
	ps->hdc = newSurface();
	return ps->hdc;
}

int32_t EndPaint(intptr_t hwnd, const PAINTSTRUCT *ps)
{
	freeSurface(ps->hdc);
	return 1;
}

intptr_t GetDC(intptr_t hwnd)
{
	return newSurface();
}

int32_t ReleaseDC(intptr_t hwnd, intptr_t hdc)
{
	return freeSurface(hdc);
}

int32_t GetCursorPos(POINT *point)
{
	static void *lib, *display;
	unsigned long root, child;
	int x = 0, y = 0, winX, winY;
	unsigned int mask;
	if (!lib) lib = dlopen("libX11.so.6", RTLD_LAZY);
	if (lib && !display) display = ((OpenDisplayFn)dlsym(lib, "XOpenDisplay"))(0);
	if (display)
		((QueryPointerFn)dlsym(lib, "XQueryPointer"))(display, ((RootWindowFn)dlsym(lib, "XDefaultRootWindow"))(display),
			&root, &child, &x, &y, &winX, &winY, &mask);
	point->x = x;
	point->y = y;
	return display != 0;
}

intptr_t FindWindowW(const uint16_t *className, const uint16_t *windowName)
{
	return 0;
}
