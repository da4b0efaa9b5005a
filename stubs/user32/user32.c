/*
 * Stand-in for the Windows desktop's keyboard-hook functions of user32.dll (and winmm's
 * sndPlaySoundA), which SydaRa.IO.KeyboardListener and SydaRa.Sound call by P/Invoke. Built with
 * gcc into libuser32.so and mapped for Mono by the <dllmap> lines of SydaRa.dll.config.
 *
 * It keeps the low-level keyboard hooks that SetWindowsHookExA installs (newest first, each passing
 * on with CallNextHookEx) and calls them on the calling thread for each key sent with keybd_event,
 * with WM_KEYDOWN/WM_KEYUP and a KBDLLHOOKSTRUCT. As on Windows, the hook runs before the key's
 * async state changes; GetAsyncKeyState answers from the keys seen going down and up. For the
 * Print Screen key it first does what Windows does: it puts a capture of the X screen on the X
 * clipboard (imagemagick's import piped into xclip, which stays in the background serving it).
 * Keys pressed on the X display named in DISPLAY reach the hooks too, as on Windows: while a hook
 * is installed, a thread records the display's key events (the X RECORD extension, which sees keys
 * that a window manager grabs), passes Print Screen down and up to the hooks as VK_SNAPSHOT, on
 * that thread, and keeps the Shift keys' state for GetAsyncKeyState(VK_SHIFT). Without a display
 * the thread does not start.
 * There is no sound device here: sndPlaySoundA reports the file it was asked to play and returns
 * FALSE, as the real call does when it cannot play.
 */
#include <stdio.h>
#include <stdint.h>
#include <time.h>
#include <unistd.h>
#include <errno.h>
#include <sys/wait.h>
#include <pthread.h>
#include <semaphore.h>
#include <X11/Xlib.h>
#include <X11/keysym.h>
#include <X11/extensions/record.h>

typedef intptr_t (*HOOKPROC)(int code, uintptr_t wParam, intptr_t lParam);

typedef struct {
    uint32_t vkCode, scanCode, flags, time;
    uintptr_t dwExtraInfo;
} KBDLLHOOKSTRUCT;

#define WH_KEYBOARD_LL 13
#define WM_KEYDOWN 0x100
#define WM_KEYUP 0x101
#define KEYEVENTF_KEYUP 2
#define LLKHF_INJECTED 0x10
#define LLKHF_UP 0x80
#define VK_SHIFT 16
#define VK_SNAPSHOT 44
#define MAX_HOOKS 16

static HOOKPROC hooks[MAX_HOOKS]; /* slot i is handle i + 1; a higher slot is newer */
static unsigned char keys_down[256];
static XRecordContext record_context; /* non-zero while the display's keys are recorded */
static void start_recording(void);
static void stop_recording(void);

void *SetWindowsHookExA(int idHook, HOOKPROC lpfn, void *hMod, uint32_t dwThreadId)
{
    (void)hMod; (void)dwThreadId;
    if (idHook != WH_KEYBOARD_LL || !lpfn) return NULL;
    if (!record_context) start_recording();
    for (int i = 0; i < MAX_HOOKS; i++)
        if (!hooks[i]) { hooks[i] = lpfn; return (void *)(intptr_t)(i + 1); }
    return NULL;
}

int UnhookWindowsHookEx(void *hhk)
{
    intptr_t i = (intptr_t)hhk - 1;
    if (i < 0 || i >= MAX_HOOKS || !hooks[i]) return 0;
    hooks[i] = NULL;
    for (i = 0; i < MAX_HOOKS; i++)
        if (hooks[i]) return 1;
    stop_recording();
    return 1;
}

/* Calls the next older hook after slot `from` (exclusive); 0 when the chain ends. */
static intptr_t call_from(intptr_t from, int code, uintptr_t wParam, intptr_t lParam)
{
    for (intptr_t i = from - 1; i >= 0; i--)
        if (hooks[i]) return hooks[i](code, wParam, lParam);
    return 0;
}

intptr_t CallNextHookEx(void *hhk, int code, uintptr_t wParam, intptr_t lParam)
{
    return call_from((intptr_t)hhk - 1, code, wParam, lParam);
}

short GetAsyncKeyState(int vKey)
{
    return (vKey >= 0 && vKey < 256 && keys_down[vKey]) ? (short)0x8000 : 0;
}

/* import | xclip, with the program's other descriptors closed, waiting only for the pipeline:
 * xclip's parent returns once it owns the selection, its child keeps serving it. */
static void capture_screen_to_clipboard(void)
{
    pid_t pid = fork();
    if (pid == 0) {
        for (int fd = 3; fd < 1024; fd++) close(fd);
        execl("/bin/sh", "sh", "-c",
              "import -window root png:- | xclip -selection clipboard -t image/png -i >/dev/null 2>&1",
              (char *)NULL);
        _exit(127);
    }
    if (pid > 0)
        while (waitpid(pid, NULL, 0) < 0 && errno == EINTR) {}
}

/* One key going down or up, as the hooks see it: flags holds LLKHF_INJECTED for a sent key. */
static void hook_key(unsigned char vk, unsigned char scan, uint32_t flags, int up, uintptr_t extra)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    KBDLLHOOKSTRUCT k = { vk, scan, flags | (up ? LLKHF_UP : 0),
                          (uint32_t)(ts.tv_sec * 1000 + ts.tv_nsec / 1000000), extra };
    if (vk == VK_SNAPSHOT && !up) capture_screen_to_clipboard();
    call_from(MAX_HOOKS, 0, up ? WM_KEYUP : WM_KEYDOWN, (intptr_t)&k);
    keys_down[vk] = !up;
}

void keybd_event(unsigned char bVk, unsigned char bScan, uint32_t dwFlags, uintptr_t dwExtraInfo)
{
    hook_key(bVk, bScan, LLKHF_INJECTED, (dwFlags & KEYEVENTF_KEYUP) != 0, dwExtraInfo);
}

static KeyCode print_key, shift_keys[2];
static sem_t recording; /* posted once the context is enabled, or has failed to be */

/* A key event recorded on the display: data[0] is its type, data[1] its keycode. */
static void on_recorded(XPointer closure, XRecordInterceptData *d)
{
    (void)closure;
    if (d->category == XRecordStartOfData) sem_post(&recording);
    if (d->category == XRecordFromServer) {
        int up = (d->data[0] & 0x7f) == KeyRelease;
        KeyCode code = d->data[1];
        if (code == print_key) hook_key(VK_SNAPSHOT, 0, 0, up, 0);
        else if (code == shift_keys[0] || code == shift_keys[1]) keys_down[VK_SHIFT] = !up;
    }
    XRecordFreeData(d);
}

static Display *record_control;

static void *record_keys(void *display)
{
    if (!XRecordEnableContext(display, record_context, on_recorded, NULL)) sem_post(&recording);
    XCloseDisplay(display);
    return NULL;
}

/* A context for all clients' key presses and releases, enabled on a second connection in its own
 * thread: XRecordEnableContext returns, and the thread ends, once the last hook is removed. The
 * hook waits until it is enabled, so that a quick unhook cannot come first. */
static void start_recording(void)
{
    Display *record_display;
    XRecordRange *range;
    XRecordClientSpec clients = XRecordAllClients;
    pthread_t thread;
    if (!(record_control = XOpenDisplay(NULL))) return;
    if (!(record_display = XOpenDisplay(NULL)) || !(range = XRecordAllocRange())) {
        XCloseDisplay(record_control);
        return;
    }
    print_key = XKeysymToKeycode(record_control, XK_Print);
    shift_keys[0] = XKeysymToKeycode(record_control, XK_Shift_L);
    shift_keys[1] = XKeysymToKeycode(record_control, XK_Shift_R);
    range->device_events.first = KeyPress;
    range->device_events.last = KeyRelease;
    record_context = XRecordCreateContext(record_control, 0, &clients, 1, &range, 1);
    XFree(range);
    XSync(record_control, False);
    sem_init(&recording, 0, 0);
    if (record_context && pthread_create(&thread, NULL, record_keys, record_display) == 0) {
        pthread_detach(thread);
        while (sem_wait(&recording) < 0 && errno == EINTR) {}
    }
}

static void stop_recording(void)
{
    if (!record_context) return;
    XRecordDisableContext(record_control, record_context);
    XRecordFreeContext(record_control, record_context);
    XCloseDisplay(record_control);
    record_context = 0;
}

int sndPlaySoundA(const char *lpszSound, unsigned int fuSound)
{
    (void)fuSound;
    fprintf(stderr, "sndPlaySoundA: no sound device, not played: %s\n", lpszSound ? lpszSound : "(null)");
    return 0;
}
