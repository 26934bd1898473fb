/*
 * Stand-in for the Windows host's user32.dll and gdi32.dll menu calls that GatewayHelp makes
 * (the menu glyph beside "Help with this page"). Under Mono on Linux there is no native Win32
 * menu: these calls keep the program's own code running. CreateDIBSection really allocates the
 * pixel memory the caller fills, and DeleteObject frees it; the menu calls report success.
 * "Gateway Solver.exe.config" maps user32.dll and gdi32.dll here with <dllmap>.
 */
#include <stdlib.h>
#include <stdint.h>

typedef struct { uint32_t size; int32_t width, height; uint16_t planes, bits; } header_t;

int SetMenuItemInfoW(void *menu, unsigned position, int by_position, void *info) { return 1; }
int SetMenuItemInfo(void *menu, unsigned position, int by_position, void *info) { return SetMenuItemInfoW(menu, position, by_position, info); }
int DrawMenuBar(void *window) { return 1; }
int DestroyIcon(void *icon) { return 1; }

void *CreateDIBSection(void *dc, const header_t *header, unsigned usage, void **pixels, void *section, unsigned offset)
{
    int32_t height = header->height < 0 ? -header->height : header->height;
    void *memory = calloc((size_t)header->width * height, header->bits / 8);
    *pixels = memory;
    return memory;
}

int DeleteObject(void *value) { free(value); return 1; }
