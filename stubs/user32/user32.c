/*
 * Stand-in for the two functions of Windows' user32.dll that the header drag calls; it is not
 * user32 and moves no window. Mono maps user32 to its own support library, which lacks both, so
 * the first mouse move over the header ended the program. Built as libuser32.DLL.so and found
 * through LD_LIBRARY_PATH, it is loaded before that mapping. Each call is written to standard
 * error with its arguments.
 */
#include <stdint.h>
#include <stdio.h>

/* Nonzero, as Windows returns when the capture is released. */
int ReleaseCapture(void)
{
    fprintf(stderr, "ReleaseCapture()\n");
    return 1;
}

/* Zero, as a window returns for a WM_SYSCOMMAND that it has handled. */
intptr_t SendMessage(intptr_t hWnd, int32_t wMsg, int32_t wParam, int32_t lParam)
{
    fprintf(stderr, "SendMessage(%jd, 0x%x, %d, %d)\n", (intmax_t)hWnd, wMsg, wParam, lParam);
    return 0;
}
