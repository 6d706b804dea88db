/* Stand-in for Windows' user32.dll (a host that Mono lacks): SendInput and GetMessageExtraInfo only.
   Built into libuser32.so, which Mono loads for DllImport("user32.dll"). Each keyboard event is written
   as one line, "key down 0xAF" or "key up 0xAF", to the file named by USER32_LOG, else to standard
   output. The structs follow winuser.h's layout, so a wrong cbSize is refused as Windows refuses it. */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>

#define INPUT_KEYBOARD 1
#define KEYEVENTF_KEYUP 0x0002

typedef struct {
    int32_t dx;
    int32_t dy;
    uint32_t mouseData;
    uint32_t dwFlags;
    uint32_t time;
    uintptr_t dwExtraInfo;
} MOUSEINPUT;

typedef struct {
    uint16_t wVk;
    uint16_t wScan;
    uint32_t dwFlags;
    uint32_t time;
    uintptr_t dwExtraInfo;
} KEYBDINPUT;

typedef struct {
    uint32_t type;
    union {
        MOUSEINPUT mi;
        KEYBDINPUT ki;
    };
} INPUT;

uint32_t SendInput(uint32_t nInputs, INPUT *pInputs, int cbSize)
{
    if (cbSize != (int)sizeof(INPUT))
        return 0;
    const char *name = getenv("USER32_LOG");
    FILE *log = name ? fopen(name, "a") : stdout;
    if (!log)
        return 0;
    for (uint32_t i = 0; i < nInputs; i++) {
        if (pInputs[i].type == INPUT_KEYBOARD)
            fprintf(log, "key %s 0x%02X\n", (pInputs[i].ki.dwFlags & KEYEVENTF_KEYUP) ? "up" : "down",
                    pInputs[i].ki.wVk);
    }
    if (log == stdout)
        fflush(log);
    else
        fclose(log);
    return nInputs;
}

intptr_t GetMessageExtraInfo(void)
{
    return 0;
}
