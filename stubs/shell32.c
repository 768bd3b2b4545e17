/* Stand-in for SHGetFileInfo of the Windows shell (shell32.dll), which Linux does not have.
   Form1.GetIcon asks it for the icon of a kind of file; this one hands back a blank 32x32 icon
   made through libgdiplus, whose handle Mono's Icon.FromHandle accepts. The .vbproj builds it
   with gcc into libshell32.so beside Steganpeg.exe, where Mono looks for "shell32.dll". */
#include <stddef.h>

#define PixelFormat32bppARGB 0x26200A

int GdipCreateBitmapFromScan0(int width, int height, int stride, int format, unsigned char *scan0, void **bitmap);
int GdipCreateHICONFromBitmap(void *bitmap, void **icon);
int GdipDisposeImage(void *image);

typedef struct {
    void *hIcon;
    int iIcon;
    int dwAttributes;
} SHFILEINFO;

void *SHGetFileInfo(const void *path, int attributes, SHFILEINFO *info, int size, int flags)
{
    void *bitmap = NULL;
    info->hIcon = NULL;
    if (GdipCreateBitmapFromScan0(32, 32, 0, PixelFormat32bppARGB, NULL, &bitmap) != 0)
        return NULL;
    GdipCreateHICONFromBitmap(bitmap, &info->hIcon);
    GdipDisposeImage(bitmap);
    return (void *)1;
}
