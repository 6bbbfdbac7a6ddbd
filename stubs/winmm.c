/* Stand-in for winmm.dll (the Windows MIDI mapper), which this machine does not have.
 * Mono loads it as libwinmm.so in the DLL's place. midiOutOpen hands out a non-zero handle;
 * midiOutShortMsg writes each message's status, note and velocity as one line to standard
 * error instead of sounding it. Both return 0 (MMSYSERR_NOERROR). */
#include <stdint.h>
#include <stdio.h>

int midiOutOpen(void **handle, unsigned int device, uintptr_t callback, uintptr_t instance, unsigned int flags)
{
    *handle = (void *)1;
    return 0;
}

int midiOutShortMsg(void *handle, unsigned int message)
{
    fprintf(stderr, "midiOutShortMsg status=0x%02X note=%u velocity=%u\n",
            message & 0xFF, (message >> 8) & 0xFF, (message >> 16) & 0xFF);
    return 0;
}
