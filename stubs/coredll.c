/*
 * Stand-in for coredll.dll, the Windows CE system library, which no machine here has. Built to
 * libcoredll.so beside NotifyClient's example only: never beside App.exe, whose desktop path
 * rests on coredll being absent. It holds the entry points that NotifyClient calls, the windows
 * that the MessageWindow stand-in creates, and the shell's part of the notification area:
 * StandInTap(n) taps the n-th icon held, as a user would.
 */
#include <errno.h>
#include <stdint.h>
#include <stdio.h>
#include <string.h>

#define NIM_ADD 0
#define NIM_MODIFY 1
#define NIM_DELETE 2
#define NIF_MESSAGE 1
#define NIF_ICON 2
#define WM_LBUTTONDOWN 0x0201
#define IOCTL_HAL_GET_DEVICEID 0x01010054
#define ERROR_NOT_SUPPORTED 50
#define ERROR_INSUFFICIENT_BUFFER 122
#define MAX_ITEMS 64

typedef void (*window_proc)(int msg, intptr_t wParam, intptr_t lParam);

typedef struct {
    int cbSize;
    void *hWnd;
    unsigned int uID;
    unsigned int uFlags;
    unsigned int uCallbackMessage;
    void *hIcon;
} NOTIFYICONDATA;

static window_proc windows[MAX_ITEMS];
static int window_count;
static NOTIFYICONDATA icons[MAX_ITEMS];
static int icon_count;

/* A MessageWindow's window: the handle is the window's place in the table, plus one. */
void *CreateMessageWindow(window_proc proc)
{
    if (window_count == MAX_ITEMS)
        return NULL;
    windows[window_count++] = proc;
    return (void *)(intptr_t)window_count;
}

intptr_t SendMessageW(void *hWnd, int msg, intptr_t wParam, intptr_t lParam)
{
    intptr_t n = (intptr_t)hWnd;
    if (n >= 1 && n <= window_count)
        windows[n - 1](msg, wParam, lParam);
    return 0;
}

static int find_icon(const NOTIFYICONDATA *data)
{
    int i;
    for (i = 0; i < icon_count; i++)
        if (icons[i].hWnd == data->hWnd && icons[i].uID == data->uID)
            return i;
    return -1;
}

int Shell_NotifyIcon(int message, NOTIFYICONDATA *data)
{
    int i = find_icon(data);
    switch (message) {
    case NIM_ADD:
        if (i >= 0 || icon_count == MAX_ITEMS)
            return 0;
        icons[icon_count++] = *data;
        return 1;
    case NIM_MODIFY:
        if (i < 0)
            return 0;
        if (data->uFlags & NIF_MESSAGE)
            icons[i].uCallbackMessage = data->uCallbackMessage;
        if (data->uFlags & NIF_ICON)
            icons[i].hIcon = data->hIcon;
        icons[i].uFlags |= data->uFlags;
        return 1;
    case NIM_DELETE:
        if (i < 0)
            return 0;
        memmove(&icons[i], &icons[i + 1], (icon_count - i - 1) * sizeof(NOTIFYICONDATA));
        icon_count--;
        return 1;
    }
    return 0;
}

/* The shell's part: a tap sends the icon's callback message, with its id and the button-down
   message, to the window that added it. Returns 0 where no such icon is held. */
int StandInTap(int position)
{
    NOTIFYICONDATA *icon;
    if (position < 0 || position >= icon_count)
        return 0;
    icon = &icons[position];
    if (!(icon->uFlags & NIF_MESSAGE))
        return 0;
    SendMessageW(icon->hWnd, (int)icon->uCallbackMessage, (intptr_t)icon->uID, WM_LBUTTONDOWN);
    return 1;
}

/* DEVICE_ID: five ints (size, preset id offset and length, platform id offset and length), then
   the preset id: this machine's id from /etc/machine-id, 32 hex digits as 16 bytes. */
int KernelIoControl(int code, void *inBuf, int inSize, unsigned char *outBuf, int outSize, int *returned)
{
    int header[5] = {20 + 16, 20, 16, 36, 0};
    unsigned char id[16];
    unsigned int digit;
    FILE *file;
    int i, read = 0;

    (void)inBuf;
    (void)inSize;
    if (code != IOCTL_HAL_GET_DEVICEID || (file = fopen("/etc/machine-id", "r")) == NULL) {
        errno = ERROR_NOT_SUPPORTED;
        return 0;
    }
    for (i = 0; i < 16 && fscanf(file, "%2x", &digit) == 1; i++, read++)
        id[i] = (unsigned char)digit;
    fclose(file);
    if (read != 16) {
        errno = ERROR_NOT_SUPPORTED;
        return 0;
    }
    if (outSize < header[0]) {
        memcpy(outBuf, &header[0], sizeof(int));
        errno = ERROR_INSUFFICIENT_BUFFER;
        return 0;
    }
    memcpy(outBuf, header, sizeof(header));
    memcpy(outBuf + 20, id, sizeof(id));
    *returned = header[0];
    return 1;
}

void *LoadIcon(void *hInstance, const char *name) { (void)hInstance; (void)name; return (void *)1; }
void *GetModuleHandle(const char *name) { (void)name; return (void *)1; }
int ShowWindow(void *hWnd, int command) { (void)hWnd; (void)command; return 1; }
int SetForegroundWindow(void *hWnd) { (void)hWnd; return 1; }
void *GetFocus(void) { return NULL; }
