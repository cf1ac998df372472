/* Stand-in for DXFLib.dll, the native DXF renderer that DxfViewer calls: the four entry points DxfViewer.vb
 * declares. A file "loads" when it can be opened for reading, but nothing is parsed and nothing is drawn.
 * The file name of the Unicode Declare comes as UTF-16 on Windows, but Mono passes a VBByRefStr as 8-bit
 * text; both are read. Booleans go back as 32-bit BOOL. */
#include <stdio.h>
#include <stdint.h>

static int loaded = 0;

/* Opens the named file to see that it can be read. */
int dxfLoadFile(const void *text)
{
    char path[4096];
    size_t n = 0;
    const uint16_t *name = (const uint16_t *)text;
    FILE *f;
    if (text && ((const unsigned char *)text)[1] != 0) {
        /* 8-bit text: taken as it is */
        for (; ((const char *)text)[n] && n < sizeof(path) - 1; n++) path[n] = ((const char *)text)[n];
        name = NULL;
    }
    for (; name && *name && n < sizeof(path) - 4; name++) {
        uint16_t c = *name;
        if (c < 0x80) path[n++] = (char)c;
        else if (c < 0x800) { path[n++] = (char)(0xC0 | (c >> 6)); path[n++] = (char)(0x80 | (c & 0x3F)); }
        else { path[n++] = (char)(0xE0 | (c >> 12)); path[n++] = (char)(0x80 | ((c >> 6) & 0x3F)); path[n++] = (char)(0x80 | (c & 0x3F)); }
    }
    path[n] = 0;
    f = fopen(path, "rb");
    loaded = f != NULL;
    if (f) fclose(f);
    return loaded;
}

/* A view can be set up for a loaded file and a size of at least one pixel. */
int dxfInitView(int w, int h)
{
    return loaded && w > 0 && h > 0;
}

/* Draws nothing into the device context. */
int dxfDrawView(void *dc, int x, int y, double zoom)
{
    (void)dc; (void)x; (void)y; (void)zoom;
    return loaded;
}

void dxfClose(void)
{
    loaded = 0;
}
