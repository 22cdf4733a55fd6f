/* Stand-in for coredll.dll, the pocket device's system library: only the two volume functions that
   Content declares. The volume is kept here, starting full, and each new value is printed to
   standard error. */
#include <stdio.h>

static unsigned int volume = 65535;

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
