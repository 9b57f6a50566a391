/*
 * Stand-in for the two Windows DLLs the program calls, which this machine does not have:
 *   winmm.dll  (midiOutOpen, midiOutShortMsg, midiOutClose): there is no MIDI output device, so the
 *              device hands out a handle and writes each short message, as 8 hex digits on a line,
 *              to the file named by the environment variable MIDI_LOG when it is set.
 *   user32.dll (mouse_event): presses and releases the left button on the X display through XTest.
 * src/App.config maps both DLL names to this library (libwinmm_user32.so), built by the project.
 */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <X11/Xlib.h>
#include <X11/extensions/XTest.h>

#define MOUSEEVENTF_LEFTDOWN 0x2
#define MOUSEEVENTF_LEFTUP 0x4

static int device;

uint32_t midiOutOpen(void **handle, int32_t deviceId, void *callback, void *instance, uint32_t flags)
{
    *handle = &device;
    return 0;
}

uint32_t midiOutShortMsg(void *handle, int32_t message)
{
    const char *path = getenv("MIDI_LOG");
    if (handle != &device)
        return 5; /* MMSYSERR_INVALHANDLE */
    if (path) {
        FILE *log = fopen(path, "a");
        if (!log)
            return 1;
        fprintf(log, "%08X\n", (uint32_t)message);
        fclose(log);
    }
    return 0;
}

int32_t midiOutClose(void *handle)
{
    return handle == &device ? 0 : 5;
}

void mouse_event(uint32_t flags, uint32_t dx, uint32_t dy, uint32_t data, void *extra)
{
    Display *display = XOpenDisplay(NULL);
    if (!display)
        return;
    if (flags & MOUSEEVENTF_LEFTDOWN)
        XTestFakeButtonEvent(display, 1, True, CurrentTime);
    if (flags & MOUSEEVENTF_LEFTUP)
        XTestFakeButtonEvent(display, 1, False, CurrentTime);
    XFlush(display);
    XCloseDisplay(display);
}
