/* Stand-in for PlaySound in coredll.dll, the system library of the handheld that Smart Simon was
 * written for. These machines have no sound device, so it plays nothing: it reads the WAV image it
 * is handed and tells of it on standard error. Mono loads it as libcoredll.so in place of
 * coredll.dll. Build: gcc -shared -fPIC -o stubs/libcoredll.so stubs/coredll.c */
#include <stdio.h>
#include <string.h>

static unsigned int little_endian32(const unsigned char *p)
{
    return p[0] | p[1] << 8 | p[2] << 16 | (unsigned int)p[3] << 24;
}

/* name: a whole WAV file image (with SND_MEMORY); module: unused; flags: the SND_ flags. Returns 1
 * for a RIFF WAVE image, 0 for anything else. */
int PlaySound(const unsigned char *name, int module, int flags)
{
    (void)module;
    if (name == NULL || memcmp(name, "RIFF", 4) != 0 || memcmp(name + 8, "WAVE", 4) != 0)
        return 0;
    fprintf(stderr, "PlaySound: WAV image of %u bytes, flags 0x%x\n", little_endian32(name + 4) + 8, flags);
    return 1;
}
