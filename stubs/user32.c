/*
 * Stand-in for Windows' user32.dll, which Linux lacks. It is not part of VirtualPad: built with
 * gcc into libuser32.so and copied beside VirtualPad.exe (and the test assembly), it answers the
 * user32 functions that the program declares. Window styles are kept per window and index;
 * SetWindowPos and SetLayeredWindowAttributes answer success. SetLayeredWindowAttributes,
 * keybd_event and mouse_event print one line each to standard error, or append it to the file
 * named by VIRTUALPAD_USER32_LOG when that is set.
 */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <stdarg.h>

#define MAX_LONGS 1024

static struct { void *hwnd; int index; int value; } longs[MAX_LONGS];
static int long_count;

static void log_line(const char *format, ...)
{
    const char *path = getenv("VIRTUALPAD_USER32_LOG");
    FILE *out = path ? fopen(path, "a") : stderr;
    va_list args;
    if (!out)
        return;
    va_start(args, format);
    vfprintf(out, format, args);
    va_end(args);
    fputc('\n', out);
    if (path)
        fclose(out);
    else
        fflush(out);
}

static int find_long(void *hwnd, int index)
{
    for (int i = 0; i < long_count; i++)
        if (longs[i].hwnd == hwnd && longs[i].index == index)
            return i;
    return -1;
}

int GetWindowLongA(void *hwnd, int index)
{
    int i = find_long(hwnd, index);
    return i < 0 ? 0 : longs[i].value;
}

int SetWindowLongA(void *hwnd, int index, int value)
{
    int i = find_long(hwnd, index), previous = 0;
    if (i < 0) {
        if (long_count == MAX_LONGS)
            return 0;
        i = long_count++;
        longs[i].hwnd = hwnd;
        longs[i].index = index;
    } else {
        previous = longs[i].value;
    }
    longs[i].value = value;
    return previous;
}

int SetLayeredWindowAttributes(void *hwnd, uint32_t key, uint8_t alpha, uint32_t flags)
{
    log_line("SetLayeredWindowAttributes hwnd=%p key=%08x alpha=%u flags=%u", hwnd, key, alpha, flags);
    return 1;
}

int SetWindowPos(void *hwnd, void *after, int x, int y, int cx, int cy, uint32_t flags)
{
    return 1;
}

void keybd_event(uint8_t vk, uint8_t scan, uint32_t flags, uintptr_t extra)
{
    log_line("keybd_event vk=%u flags=%u", vk, flags);
}

void mouse_event(uint32_t flags, int32_t dx, int32_t dy, int32_t data, uintptr_t extra)
{
    log_line("mouse_event flags=%u dx=%d dy=%d data=%d", flags, dx, dy, data);
}
