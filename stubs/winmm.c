/* Stand-in for the Windows DLL winmm.dll, which is not to be had here. It holds the two calls
 * that MetroTrackBar makes: waveOutSetVolume keeps the volume it is given (left channel in the
 * low word, right channel in the high word) and waveOutGetVolume hands it back. Mono loads it as
 * libwinmm.so from beside the calling assembly. */
#include <stdint.h>

static uint32_t volume = 0xFFFFFFFFu;

int waveOutGetVolume(void *device, uint32_t *level)
{
    (void)device;
    *level = volume;
    return 0;
}

int waveOutSetVolume(void *device, uint32_t level)
{
    (void)device;
    volume = level;
    return 0;
}
