/* Stand-in for the five user32 calls that Module1 declares: a table of the window
   procedures stored for window handles, and a call through one of them. */
#include <stdint.h>

#define GWL_WNDPROC (-4)
#define MAX_WINDOWS 64

typedef intptr_t (*window_proc)(intptr_t hwnd, intptr_t msg, intptr_t wparam, intptr_t lparam);

static intptr_t windows[MAX_WINDOWS];
static intptr_t procs[MAX_WINDOWS];
static int window_count;

static int find_window(intptr_t hwnd)
{
    for (int i = 0; i < window_count; i++)
        if (windows[i] == hwnd)
            return i;
    return -1;
}

intptr_t GetWindowLongPtrA(intptr_t hwnd, int index)
{
    int i = find_window(hwnd);
    return (index == GWL_WNDPROC && i >= 0) ? procs[i] : 0;
}

intptr_t SetWindowLongPtrA(intptr_t hwnd, int index, intptr_t proc)
{
    int i = find_window(hwnd);
    intptr_t previous;
    if (index != GWL_WNDPROC)
        return 0;
    if (i < 0) {
        if (window_count == MAX_WINDOWS)
            return 0;
        i = window_count++;
        windows[i] = hwnd;
        procs[i] = 0;
    }
    previous = procs[i];
    procs[i] = proc;
    return previous;
}

intptr_t GetWindowLongA(intptr_t hwnd, int index)
{
    return GetWindowLongPtrA(hwnd, index);
}

intptr_t SetWindowLongA(intptr_t hwnd, int index, intptr_t proc)
{
    return SetWindowLongPtrA(hwnd, index, proc);
}

intptr_t CallWindowProcA(intptr_t proc, intptr_t hwnd, intptr_t msg, intptr_t wparam, intptr_t lparam)
{
    return proc ? ((window_proc)proc)(hwnd, msg, wparam, lparam) : 0;
}
