/* Stand-in for coredll.dll, the pocket device's system library: only the two volume functions that
   Content declares. The volume is kept here, starting full on both channels (left in the low word,
   right in the high), and each new value is printed to standard error. */
#include <stdio.h>

static unsigned int volume = 0xFFFFFFFF;

int waveOutGetVolume(void *hwo, unsigned int *pdwVolume)
{
    *pdwVolume = volume;
    return 0;
}

int waveOutSetVolume(void *hwo, unsigned int dwVolume)
{
    volume = dwVolume;
    fprintf(stderr, "coredll: volume %u\n", volume);
    return 0;
}
