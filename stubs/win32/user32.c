/* Stand-in for the Windows user32.dll on Mono/Linux: SetCursor, which FormBuscar's list calls on
   WM_SETCURSOR. Mono's Windows Forms draws the cursor itself; this keeps the handle and returns the
   previous one, as user32 does. */
#include <stdint.h>

static uintptr_t cursor;

uintptr_t SetCursor(uintptr_t h)
{
    return __atomic_exchange_n(&cursor, h, __ATOMIC_SEQ_CST);
}
