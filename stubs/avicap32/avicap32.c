/* Stand-in for Windows' avicap32.dll (video capture; this machine has no Windows and no capture driver): the
 * webcam calls of the scanner (025). No capture driver is installed, so none is listed and no capture window
 * is made. */
#include <stdint.h>

int capGetDriverDescriptionA(uint16_t driver, char *name, int nameLen, char *ver, int verLen)
{
    (void)driver; (void)name; (void)nameLen; (void)ver; (void)verLen;
    return 0;
}

intptr_t capCreateCaptureWindowA(const char *title, uint32_t style, int x, int y, int w, int h, intptr_t parent, int id)
{
    (void)title; (void)style; (void)x; (void)y; (void)w; (void)h; (void)parent; (void)id;
    return 0;
}
