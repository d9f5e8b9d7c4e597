/* Stand-in for the Windows DLLs (kernel32, winmm, user32, ws2_32, bthprops.cpl/irprops.cpl) on Mono/Linux:
   the handle table shared by its parts. Handles are small numbers, so they fit the 32-bit Integer that
   VB declares for them, and every part's handle can be closed with CloseHandle. */
#ifndef HANDLES_H
#define HANDLES_H
#include <pthread.h>
#include <stdint.h>

#pragma GCC visibility push(hidden)   /* shared between the parts, not exported */

enum { H_EVENT = 1, H_RADIO, H_RADIOFIND, H_DEVICEFIND, H_WAVEOUT };

typedef struct obj {
    int type;
    int closed;               /* its handle was closed; freed when the last user lets go */
    int refs;                 /* the handle itself plus each user that is waiting on it */
    void (*destroy)(struct obj *);
} obj;

extern pthread_mutex_t g_lock;   /* guards the table and every object's state */
extern pthread_cond_t g_cond;    /* broadcast on every state change; waiters recheck */

uint32_t handle_new(obj *o);                 /* caller holds g_lock; 0 when the table is full */
obj *handle_get(uintptr_t h, int type);      /* caller holds g_lock; NULL when not of that type */
void obj_release(obj *o);                    /* caller holds g_lock */
int cond_wait_ms(int64_t deadline_ms);       /* caller holds g_lock; -1 deadline waits forever; !0 on timeout */
int64_t now_ms(void);
int bth_port(uint64_t addr);                 /* bthprops.c: TCP port of a registered address;
                                                -1 when not registered, -2 when there is no radio */

#pragma GCC visibility pop
#endif
