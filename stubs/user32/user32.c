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
 * There is no sound device here: sndPlaySoundA reports the file it was asked to play and returns
 * FALSE, as the real call does when it cannot play.
 */
#include <stdio.h>
#include <stdint.h>
#include <time.h>
#include <unistd.h>
#include <errno.h>
#include <sys/wait.h>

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
#define VK_SNAPSHOT 44
#define MAX_HOOKS 16

static HOOKPROC hooks[MAX_HOOKS]; /* slot i is handle i + 1; a higher slot is newer */
static unsigned char keys_down[256];

void *SetWindowsHookExA(int idHook, HOOKPROC lpfn, void *hMod, uint32_t dwThreadId)
{
    (void)hMod; (void)dwThreadId;
    if (idHook != WH_KEYBOARD_LL || !lpfn) return NULL;
    for (int i = 0; i < MAX_HOOKS; i++)
        if (!hooks[i]) { hooks[i] = lpfn; return (void *)(intptr_t)(i + 1); }
    return NULL;
}

int UnhookWindowsHookEx(void *hhk)
{
    intptr_t i = (intptr_t)hhk - 1;
    if (i < 0 || i >= MAX_HOOKS || !hooks[i]) return 0;
    hooks[i] = NULL;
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

void keybd_event(unsigned char bVk, unsigned char bScan, uint32_t dwFlags, uintptr_t dwExtraInfo)
{
    int up = (dwFlags & KEYEVENTF_KEYUP) != 0;
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    KBDLLHOOKSTRUCT k = { bVk, bScan, LLKHF_INJECTED | (up ? LLKHF_UP : 0),
                          (uint32_t)(ts.tv_sec * 1000 + ts.tv_nsec / 1000000), dwExtraInfo };
    if (bVk == VK_SNAPSHOT && !up) capture_screen_to_clipboard();
    call_from(MAX_HOOKS, 0, up ? WM_KEYUP : WM_KEYDOWN, (intptr_t)&k);
    keys_down[bVk] = !up;
}

int sndPlaySoundA(const char *lpszSound, unsigned int fuSound)
{
    (void)fuSound;
    fprintf(stderr, "sndPlaySoundA: no sound device, not played: %s\n", lpszSound ? lpszSound : "(null)");
    return 0;
}
