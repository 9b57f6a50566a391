/*
 * Stand-in for the two Windows DLLs the program calls, which this machine does not have:
 *   winmm.dll  (midiOutOpen, midiOutShortMsg, midiOutClose): there is no MIDI output device, so the
 *              device hands out a handle and writes each short message, as 8 hex digits on a line,
 *              to the file named by the environment variable MIDI_LOG when it is set.
 *   user32.dll (mouse_event): presses and releases the left button on the X display through XTest.
 * src/App.config maps both DLL names to this library (libwinmm_user32.so), built by the project.
 */
#include <pthread.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <unistd.h>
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

static void button(Bool press)
{
    Display *display = XOpenDisplay(NULL);
    if (!display)
        return;
    XTestFakeButtonEvent(display, 1, press, CurrentTime);
    XFlush(display);
    XCloseDisplay(display);
}

/* A control that slides the press to its neighbour sends up then down from its own mouse handler,
 * while it still holds the mouse: X would hand a press made now to that control again. The press
 * is made 50 ms later from a thread of its own, once the release has let the mouse go, so it lands
 * on the window under the pointer, as on Windows. */
static void *press_later(void *unused)
{
    usleep(50000);
    button(True);
    return NULL;
}

void mouse_event(uint32_t flags, uint32_t dx, uint32_t dy, uint32_t data, void *extra)
{
    pthread_t thread;
    if (flags & MOUSEEVENTF_LEFTUP)
        button(False);
    if ((flags & MOUSEEVENTF_LEFTDOWN) && pthread_create(&thread, NULL, press_later, NULL) == 0)
        pthread_detach(thread);
}
