/* Stand-in for fmodce.dll, the pocket device's sound library: only the functions that Content
   declares. It decodes and plays nothing; a stream is its opened file, and each open, play and
   stop prints one line to standard error naming that file. */
#include <stdio.h>

#define STREAMS 16

static FILE *ficheiros[STREAMS];
static char nomes[STREAMS][1024];

int FSOUND_Init(int mixrate, int maxsoftwarechannels, int flags)
{
    return 1;
}

/* data is the address of a zero-ended path; the handle is a slot number from 1, 0 on failure. */
void *FSOUND_Stream_Open(const char *data, int mode, int offset, int length)
{
    int i;
    for (i = 0; i < STREAMS && ficheiros[i]; i++)
        ;
    if (i == STREAMS || !(ficheiros[i] = fopen(data, "rb")))
        return 0;
    snprintf(nomes[i], sizeof nomes[i], "%s", data);
    fprintf(stderr, "fmodce: open %s\n", nomes[i]);
    return (void *)(long)(i + 1);
}

static int slot(void *stream)
{
    long i = (long)stream - 1;
    return i >= 0 && i < STREAMS && ficheiros[i] ? (int)i : -1;
}

int FSOUND_Stream_Play(int channel, void *stream)
{
    int i = slot(stream);
    if (i < 0)
        return -1;
    fprintf(stderr, "fmodce: play %s\n", nomes[i]);
    return channel;
}

int FSOUND_Stream_Stop(void *stream)
{
    int i = slot(stream);
    if (i < 0)
        return 0;
    fprintf(stderr, "fmodce: stop %s\n", nomes[i]);
    return 1;
}

int FSOUND_Stream_Close(void *stream)
{
    int i = slot(stream);
    if (i < 0)
        return 0;
    fclose(ficheiros[i]);
    ficheiros[i] = 0;
    return 1;
}

void FSOUND_Close(void)
{
}
