/*
 * Stand-in for the Windows DLL entries the plug-in calls and Mono does not have
 * (xinput1_4.dll, winmm.dll, user32.dll, kernel32.dll), mapped by Xboxcontroller.dll.config.
 *
 * The pad device: the file named by the environment variable XBOXPAD_STATE holds one line
 *     buttons lt rt lx ly rx ry
 * in XInput's raw numbers (buttons as the XInput bit mask, decimal or 0x hex; triggers 0..255;
 * sticks -32768..32767). A missing file means no pad; the word "joystick" means no XInput pad
 * but another game pad, which joyGetPosEx reports. Only user index 0 / joystick 0 answer.
 *
 * The window functions are plain stand-ins: there is no Win32 window manager here.
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <stdint.h>
#include <pthread.h>

#define ERROR_SUCCESS 0u
#define ERROR_DEVICE_NOT_CONNECTED 1167u
#define JOYERR_NOERROR 0u
#define JOYERR_UNPLUGGED 167u

typedef struct {
    uint16_t wButtons;
    uint8_t bLeftTrigger, bRightTrigger;
    int16_t sThumbLX, sThumbLY, sThumbRX, sThumbRY;
} XINPUT_GAMEPAD;

typedef struct {
    uint32_t dwPacketNumber;
    XINPUT_GAMEPAD Gamepad;
} XINPUT_STATE;

/* 1 pad, 0 no pad, -1 another (non-XInput) game pad. */
static int read_pad(XINPUT_GAMEPAD *pad)
{
    const char *path = getenv("XBOXPAD_STATE");
    char line[256];
    long v[7];
    FILE *f;
    int i, n;
    char *p, *end;

    if (path == NULL || (f = fopen(path, "r")) == NULL)
        return 0;
    n = fgets(line, sizeof line, f) != NULL;
    fclose(f);
    if (!n)
        return 0;
    if (strncmp(line, "joystick", 8) == 0)
        return -1;
    p = line;
    for (i = 0; i < 7; i++) {
        v[i] = strtol(p, &end, 0);
        if (end == p)
            return 0;
        p = end;
    }
    pad->wButtons = (uint16_t)v[0];
    pad->bLeftTrigger = (uint8_t)v[1];
    pad->bRightTrigger = (uint8_t)v[2];
    pad->sThumbLX = (int16_t)v[3];
    pad->sThumbLY = (int16_t)v[4];
    pad->sThumbRX = (int16_t)v[5];
    pad->sThumbRY = (int16_t)v[6];
    return 1;
}

uint32_t XInputGetState(uint32_t userIndex, XINPUT_STATE *state)
{
    static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
    static XINPUT_GAMEPAD last;
    static uint32_t packet;
    XINPUT_GAMEPAD pad;

    memset(&pad, 0, sizeof pad);
    if (userIndex != 0 || read_pad(&pad) != 1)
        return ERROR_DEVICE_NOT_CONNECTED;
    pthread_mutex_lock(&lock);
    if (memcmp(&pad, &last, sizeof pad) != 0) {
        last = pad;
        packet++;
    }
    state->dwPacketNumber = packet;
    pthread_mutex_unlock(&lock);
    state->Gamepad = pad;
    return ERROR_SUCCESS;
}

uint32_t XInputSetState(uint32_t userIndex, void *vibration)
{
    XINPUT_GAMEPAD pad;
    (void)vibration;
    return userIndex == 0 && read_pad(&pad) == 1 ? ERROR_SUCCESS : ERROR_DEVICE_NOT_CONNECTED;
}

uint32_t joyGetPosEx(uint32_t joyId, void *info)
{
    XINPUT_GAMEPAD pad;
    (void)info;
    return joyId == 0 && read_pad(&pad) == -1 ? JOYERR_NOERROR : JOYERR_UNPLUGGED;
}

/* user32 / kernel32 */
typedef int (*EnumThreadWndProc)(void *hWnd, void *lp);

int ReleaseCapture(void) { return 1; }

/* No native dialog windows exist to enumerate: the enumeration ends at once, found nothing. */
int EnumThreadWindows(int threadId, EnumThreadWndProc callback, void *lp)
{
    (void)threadId; (void)callback; (void)lp;
    return 1;
}

int GetClassName(void *hWnd, char *buffer, int length)
{
    (void)hWnd;
    if (length > 0)
        buffer[0] = 0;
    return 0;
}

typedef struct { int32_t left, top, right, bottom; } RECT;

int GetWindowRect(void *hWnd, RECT *rc)
{
    (void)hWnd;
    memset(rc, 0, sizeof *rc);
    return 0;
}

int MoveWindow(void *hWnd, int x, int y, int w, int h, int repaint)
{
    (void)hWnd; (void)x; (void)y; (void)w; (void)h; (void)repaint;
    return 0;
}

int GetCurrentThreadId(void) { return (int)(intptr_t)pthread_self(); }
