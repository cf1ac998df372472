/* Stand-in for DXFLib.dll, the native DXF renderer that DxfViewer calls: the four entry points DxfViewer.vb
 * declares. A file "loads" when it can be opened for reading, but nothing is parsed and nothing is drawn.
 * Mono passes the file name (a VBByRefStr) as 8-bit text. Booleans go back as 32-bit BOOL. */
#include <stdio.h>

static int loaded = 0;

/* Opens the named file to see that it can be read. */
int dxfLoadFile(const char *path)
{
    FILE *f = path ? fopen(path, "rb") : NULL;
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
