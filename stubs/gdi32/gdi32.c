/*
 * Stand-in for the few Windows gdi32 text-measuring functions (and kernel32's GetLastError)
 * that the chart library calls through P/Invoke. Windows' gdi32 is not on this machine, and
 * Mono maps gdi32 to libgdiplus, which does not export these functions.
 *
 * Under Mono, Graphics.GetHdc() hands out the native GpGraphics pointer and Font.ToHfont()
 * the Font's own native GpFont pointer, so this library remembers which font is selected into
 * each "hdc" and measures text with libgdiplus's GdipMeasureString. DeleteObject frees
 * nothing: the font belongs to its managed Font object.
 * MindFusion.MasterChart.dll.config maps gdi32.dll and kernel32.dll to this library.
 */
#include <pthread.h>
#include <stddef.h>
#include <stdint.h>

typedef uint16_t WCHAR;
typedef struct { float X, Y, Width, Height; } RectF;
typedef struct { int32_t cx, cy; } SIZE;

extern int GdipMeasureString(void *graphics, const WCHAR *text, int length, void *font,
	const RectF *layoutRect, void *format, RectF *boundingBox, int *codepointsFitted,
	int *linesFilled);

#define MAX_DCS 64
#define ERROR_INVALID_PARAMETER 87

static void *dcs[MAX_DCS];
static void *fonts[MAX_DCS];
static __thread uint32_t last_error;
static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;

static int find_dc(void *hdc)
{
	int i, free_slot = -1;
	for (i = 0; i < MAX_DCS; i++) {
		if (dcs[i] == hdc)
			return i;
		if (dcs[i] == NULL && free_slot < 0)
			free_slot = i;
	}
	if (free_slot >= 0)
		dcs[free_slot] = hdc;
	return free_slot;
}

void *SelectObject(void *hdc, void *obj)
{
	int i;
	void *old = NULL;
	pthread_mutex_lock(&lock);
	i = find_dc(hdc);
	last_error = ERROR_INVALID_PARAMETER;
	if (hdc != NULL && i >= 0) {
		old = fonts[i];
		fonts[i] = obj;
		if (obj == NULL)
			dcs[i] = NULL;
		last_error = 0;
	}
	pthread_mutex_unlock(&lock);
	return old;
}

int DeleteObject(void *obj)
{
	last_error = 0;
	return obj != NULL;
}

/* Measures the first count characters of text with the font selected into hdc. */
static int measure(void *hdc, const WCHAR *text, int count, RectF *bounds)
{
	RectF layout = { 0, 0, 0, 0 };
	int i, fitted = 0, lines = 0, ok;
	bounds->Width = bounds->Height = 0;
	pthread_mutex_lock(&lock);
	i = find_dc(hdc);
	ok = hdc != NULL && i >= 0 && fonts[i] != NULL && count >= 0 &&
		GdipMeasureString(hdc, text, count, fonts[i], &layout, NULL, bounds, &fitted, &lines) == 0;
	last_error = ok ? 0 : ERROR_INVALID_PARAMETER;
	pthread_mutex_unlock(&lock);
	return ok;
}

int GetTextExtentPoint32W(void *hdc, const WCHAR *text, int count, SIZE *size)
{
	RectF bounds;
	int ok = measure(hdc, text, count, &bounds);
	size->cx = (int32_t)(bounds.Width + 0.5f);
	size->cy = (int32_t)(bounds.Height + 0.5f);
	return ok;
}

int GetTextExtentExPointW(void *hdc, const WCHAR *text, int count, int maxExtent, int *fit,
	int *dx, SIZE *size)
{
	RectF bounds;
	int n;
	if (fit != NULL)
		*fit = 0;
	for (n = 1; n <= count; n++) {
		if (!measure(hdc, text, n, &bounds))
			return 0;
		if (dx != NULL)
			dx[n - 1] = (int)(bounds.Width + 0.5f);
		if (fit != NULL && bounds.Width <= maxExtent)
			*fit = n;
	}
	return GetTextExtentPoint32W(hdc, text, count, size);
}

uint32_t GetLastError(void)
{
	return last_error;
}
