/* Stand-in for the kernel32.dll calls of the scanner helper Twain32.exe (mapped with a dllmap in
 * its Twain32.exe.config): LoadLibrary, GetProcAddress and FreeLibrary through the dynamic
 * loader, the TWAIN manager names ("TWAINDSM.dll", "twain_32.dll") going to the stand-in manager
 * libtwaindsm.so beside this library (or the file named by TWAIN_DSM), and the Global* memory
 * calls on blocks that keep their size. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <stdint.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

#define GMEM_ZEROINIT 0x40

typedef struct {
    size_t size;
    size_t reserved;
    unsigned char data[];
} GlobalBlock;

void *LoadLibrary(const uint16_t *wideName)
{
    char name[1024], path[2048];
    const char *manager;
    Dl_info self;
    size_t i;

    for (i = 0; wideName[i] != 0 && i < sizeof(name) - 1; i++)
        name[i] = (char)wideName[i];
    name[i] = 0;
    if (strcasecmp(name, "TWAINDSM.dll") != 0 && strcasecmp(name, "twain_32.dll") != 0)
        return dlopen(name, RTLD_NOW);
    manager = getenv("TWAIN_DSM");
    if (manager == NULL && dladdr((void *)LoadLibrary, &self) != 0 && self.dli_fname != NULL) {
        strncpy(path, self.dli_fname, sizeof(path) - 32);
        path[sizeof(path) - 32] = 0;
        strcpy(strrchr(path, '/') != NULL ? strrchr(path, '/') + 1 : path, "libtwaindsm.so");
        manager = path;
    }
    return manager != NULL ? dlopen(manager, RTLD_NOW) : NULL;
}

void *GetProcAddress(void *module, const char *name)
{
    return dlsym(module, name);
}

int FreeLibrary(void *module)
{
    return dlclose(module) == 0;
}

void *GlobalAlloc(unsigned int flags, size_t size)
{
    GlobalBlock *block = (flags & GMEM_ZEROINIT) ? calloc(1, sizeof(GlobalBlock) + size)
                                                 : malloc(sizeof(GlobalBlock) + size);
    if (block != NULL)
        block->size = size;
    return block;
}

void *GlobalLock(void *handle)
{
    return handle != NULL ? ((GlobalBlock *)handle)->data : NULL;
}

int GlobalUnlock(void *handle)
{
    (void)handle;
    return 0;
}

void *GlobalFree(void *handle)
{
    free(handle);
    return NULL;
}

size_t GlobalSize(void *handle)
{
    return handle != NULL ? ((GlobalBlock *)handle)->size : 0;
}
