/* Stand-in for user32.dll's keybd_event, which types into the focused program on Windows.
 * Built as libuser32.so beside the program, it reports each key press and release as a line
 * "<virtual-key code> down" or "<virtual-key code> up", appended to the file named by the
 * USER32_KEYS environment variable, else written to standard error. */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>

#define KEYEVENTF_KEYUP 2

void keybd_event(uint8_t key, uint8_t scan, uint32_t flags, uintptr_t extra)
{
    const char *path = getenv("USER32_KEYS");
    FILE *out = path ? fopen(path, "a") : stderr;

    if (!out)
        return;
    fprintf(out, "%u %s\n", key, (flags & KEYEVENTF_KEYUP) ? "up" : "down");
    if (path)
        fclose(out);
    else
        fflush(out);
}
