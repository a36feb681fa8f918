/*
 * Stand-in for gdi32.dll, a Windows DLL that can't be had here: CreateFont, SelectObject,
 * DeleteObject and TextOut as frmMain declares them, drawing through libgdiplus on the Graphics
 * object that Mono's Graphics.GetHdc hands out as the device context.
 */
#include <iconv.h>
#include <stdlib.h>
#include <string.h>

typedef unsigned short WCHAR;
typedef struct { float X, Y, Width, Height; } RectF;
enum { UnitPoint = 3 };

int GdipGetDC(void *graphics, void **hdc);
int GdipReleaseDC(void *graphics, void *hdc);
int GdipGetDpiY(void *graphics, float *dpi);
int GdipGetPageUnit(void *graphics, int *unit);
int GdipSetPageUnit(void *graphics, int unit);
int GdipCreateFontFamilyFromName(const WCHAR *name, void *collection, void **family);
int GdipGetGenericFontFamilySansSerif(void **family);
int GdipDeleteFontFamily(void *family);
int GdipCreateFont(void *family, float emSize, int style, int unit, void **font);
int GdipDeleteFont(void *font);
int GdipCreateSolidFill(unsigned int argb, void **brush);
int GdipDeleteBrush(void *brush);
int GdipDrawString(void *graphics, const WCHAR *text, int length, void *font, const RectF *layout, void *format, void *brush);

/* A logical font: its face and its height in device units. */
typedef struct { void *family; int height; } Font;

/* The device context in use and the font selected into it. */
static void *selected_hdc;
static Font *selected_font;

/* Converts len bytes of text from one encoding to another; returns the number of bytes written. */
static size_t recode(const char *to, const char *from, char *text, size_t len, char *out, size_t room)
{
    iconv_t cd = iconv_open(to, from);
    char *o = out;
    iconv(cd, &text, &len, &o, &room);
    iconv_close(cd);
    return (size_t)(o - out);
}

/*
 * Mono hands a VB string over in UTF-8 and, after the call, reads back as many bytes as the
 * string has characters; blank out the character that those bytes would cut, so the read works.
 */
static void keep_whole_characters(char *s)
{
    size_t chars = 0, i, len = strlen(s);
    for (i = 0; i < len; i++)
        if ((s[i] & 0xC0) != 0x80)
            chars += (unsigned char)s[i] >= 0xF0 ? 2 : 1;
    for (i = chars; i < len && i > 0 && (s[i] & 0xC0) == 0x80; i--)
        ;
    if (i < chars)
        memset(s + i, ' ', chars - i);
}

void *CreateFont(int nHeight, int nWidth, int nEscapement, int nOrientation, int fnWeight,
                 int fdwItalic, int fdwUnderline, int fdwStrikeOut, int fdwCharSet,
                 int fdwOutputPrecision, int fdwClipPrecision, int fdwQuality,
                 int fdwPitchAndFamily, char *lpszFace)
{
    WCHAR face[64] = {0};
    Font *font = calloc(1, sizeof(Font));
    recode("UTF-16LE", "UTF-8", lpszFace, strlen(lpszFace), (char *)face, sizeof(face) - sizeof(WCHAR));
    /* As GDI does, a face the machine lacks maps to another font. */
    if (GdipCreateFontFamilyFromName(face, NULL, &font->family) != 0)
        GdipGetGenericFontFamilySansSerif(&font->family);
    font->height = abs(nHeight);
    keep_whole_characters(lpszFace);
    return font;
}

void *SelectObject(void *hdc, void *hFont)
{
    void *before = hdc == selected_hdc ? selected_font : NULL;
    selected_hdc = hdc;
    selected_font = hFont;
    return before;
}

/* As GDI does, refuses a font that is still selected into the device context. */
int DeleteObject(void *hObject)
{
    Font *font = hObject;
    if (font == NULL || font == selected_font)
        return 0;
    GdipDeleteFontFamily(font->family);
    free(font);
    return 1;
}

int TextOut(void *hdc, int nXStart, int nYStart, char *lpString, int cbString)
{
    Font *font = hdc == selected_hdc ? selected_font : NULL;
    void *gdi_font, *brush, *dc;
    WCHAR text[256];
    char ansi[512];
    size_t cb;
    float dpi;
    int i, chars, unit;
    RectF at;

    if (font == NULL)
        return 0;

    /* cbString counts bytes in the ANSI code page of a Japanese Windows. */
    cb = recode("CP932", "UTF-8", lpString, strlen(lpString), ansi, sizeof(ansi));
    if ((size_t)cbString < cb)
        cb = (size_t)cbString;
    chars = (int)(recode("UTF-16LE", "CP932", ansi, cb, (char *)text, sizeof(text)) / sizeof(WCHAR));
    keep_whole_characters(lpString);

    /* The device context is the Graphics itself, marked busy until ReleaseHdc. */
    GdipReleaseDC(hdc, hdc);
    /*
     * A device unit is 1/dpi inch. Placed in points, the text lands right both where the page
     * unit counts and on Mono's PostScript page, where libgdiplus places a string in points
     * whatever the page unit.
     */
    GdipGetDpiY(hdc, &dpi);
    GdipGetPageUnit(hdc, &unit);
    GdipSetPageUnit(hdc, UnitPoint);
    GdipCreateFont(font->family, font->height * 72 / dpi, 0, UnitPoint, &gdi_font);
    GdipCreateSolidFill(0xFF000000, &brush);
    at.X = nXStart * 72 / dpi;
    at.Y = nYStart * 72 / dpi;
    at.Width = at.Height = 0;
    i = GdipDrawString(hdc, text, chars, gdi_font, &at, NULL, brush);
    GdipDeleteBrush(brush);
    GdipDeleteFont(gdi_font);
    GdipSetPageUnit(hdc, unit);
    GdipGetDC(hdc, &dc);
    return i == 0;
}
