/* Stand-in for Windows' user32.dll, which Mono on Linux can't have: the three functions that
   Module1 declares. Mono finds it as libuser32.so beside the program. There are no Windows
   windows here, so SendMessage reaches none. */
#include <stdint.h>

/* Form1 asks only for metric 2, the width of a vertical scroll bar. */
int32_t GetSystemMetrics(int32_t index)
{
    return index == 2 ? 17 : 0;
}

/* A standard cursor's id stands for its handle; the grid stand-in shows the cursor it names. */
intptr_t LoadCursorA(intptr_t instance, intptr_t name)
{
    return name;
}

int32_t SendMessage(int32_t hwnd, int32_t msg, int32_t wparam, int32_t *lparam)
{
    return 0;
}
