/* Stand-in for Gdi32.dll's AddFontMemResourceEx, which MVStartup.GetFont calls to register the
 * embedded 7-segment font with GDI. There is no GDI here: the font is already in the program's
 * PrivateFontCollection, so this only reports the fonts it was handed as installed.
 * Mapped in App.config: <dllmap dll="Gdi32.dll" target="libgdi32stub.so"/>. */
#include <stddef.h>

void *AddFontMemResourceEx(void *font, int size, void *reserved, int *fonts)
{
    (void)reserved;
    if (font == NULL || size <= 0)
        return NULL;
    if (fonts != NULL)
        *fonts = 1;
    return font;
}
