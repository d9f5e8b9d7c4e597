/* Stand-in for the Windows winmm.dll wave output on Mono/Linux. There is no sound device here: a written
   buffer is not played, its playing time (length x loops at the format's byte rate) is kept, and when it
   has passed the callback gets MM_WOM_DONE from another thread, as winmm does; waveOutPause stops that.
   As in winmm, a written buffer stays queued, paused too, until it has played or waveOutReset returns it
   (its MM_WOM_DONE is called back from the other thread before waveOutReset returns); while it is
   queued, waveOutUnprepareHeader and waveOutClose refuse. The header is ClsSonido's (Clases.vb) 32-byte
   WaveHeader of Integers, whose lpData is a cut pointer and is never read. Accepts 16-bit mono PCM at any
   rate up to 192 kHz, and one buffer at a time (ClsSonido writes one). */
#include "handles.h"
#include <stdlib.h>

#define MMSYSERR_BADDEVICEID 2
#define MMSYSERR_INVALHANDLE 5
#define MMSYSERR_INVALPARAM 11
#define WAVERR_BADFORMAT 32
#define WAVERR_STILLPLAYING 33
#define WAVERR_UNPREPARED 34
#define WAVE_FORMAT_QUERY 0x1
#define CALLBACK_TYPEMASK 0x70000
#define CALLBACK_FUNCTION 0x30000
#define MM_WOM_DONE 0x3BD
#define WHDR_PREPARED 0x2
#define WHDR_BEGINLOOP 0x4
#define WHDR_ENDLOOP 0x8
#define HDR_SIZE 32

typedef int (*waveproc)(int hwo, int msg, int inst, int p1, int p2);

typedef struct {
    obj o;
    uint32_t h, byte_rate;
    waveproc cb;
    int inst, paused, playing, returned, hdr;
    int64_t end;              /* when the written buffer has finished playing */
} wave;

typedef struct {
    uint16_t tag, channels;
    uint32_t rate, byte_rate;
    uint16_t align, bits;
} format;

/* Calls back MM_WOM_DONE when the buffer's time has passed, until the device is closed. */
static void *player(void *p)
{
    wave *w = p;
    pthread_mutex_lock(&g_lock);
    while (!w->o.closed) {
        int due = w->playing && !w->paused;
        if (w->returned || (due && now_ms() >= w->end)) {
            w->playing = 0;
            pthread_mutex_unlock(&g_lock);
            w->cb((int)w->h, MM_WOM_DONE, w->inst, w->hdr, 0);
            pthread_mutex_lock(&g_lock);
            w->returned = 0;
            pthread_cond_broadcast(&g_cond);
        } else
            cond_wait_ms(due ? w->end : -1);
    }
    obj_release(&w->o);
    pthread_mutex_unlock(&g_lock);
    return NULL;
}

uint32_t waveOutOpen(uint32_t *phwo, uint32_t device, const format *f, waveproc cb, uintptr_t inst, uint32_t flags)
{
    if ((int)device != -1 && device != 0)
        return MMSYSERR_BADDEVICEID;
    if (!f || f->tag != 1 || f->channels != 1 || f->bits != 16 || f->align != 2 || f->rate == 0 ||
        f->rate > 192000 || f->byte_rate != 2 * f->rate)
        return WAVERR_BADFORMAT;
    if (flags & WAVE_FORMAT_QUERY)
        return 0;
    if (!phwo)
        return MMSYSERR_INVALPARAM;
    wave *w = calloc(1, sizeof *w);
    w->o.type = H_WAVEOUT;
    w->byte_rate = f->byte_rate;
    w->inst = (int)inst;
    w->cb = (flags & CALLBACK_TYPEMASK) == CALLBACK_FUNCTION ? cb : NULL;
    pthread_mutex_lock(&g_lock);
    w->h = handle_new(&w->o);
    if (w->h && w->cb) {
        pthread_t t;
        w->o.refs++;
        pthread_create(&t, NULL, player, w);
        pthread_detach(t);
    }
    pthread_mutex_unlock(&g_lock);
    if (!w->h) {
        free(w);
        return MMSYSERR_INVALPARAM;
    }
    *phwo = w->h;
    return 0;
}

static wave *get(uintptr_t h)
{
    pthread_mutex_lock(&g_lock);
    wave *w = (wave *)handle_get(h, H_WAVEOUT);
    if (!w)
        pthread_mutex_unlock(&g_lock);
    return w;      /* locked when found */
}

/* Sets or clears WHDR_PREPARED in dwFlags [4]. */
static uint32_t prepare(uintptr_t h, int32_t *hdr, uint32_t size, int on)
{
    wave *w = get(h);
    if (!w)
        return MMSYSERR_INVALHANDLE;
    uint32_t r = !hdr || size != HDR_SIZE ? MMSYSERR_INVALPARAM : !on && w->playing ? WAVERR_STILLPLAYING : 0;
    if (!r)
        hdr[4] = on ? hdr[4] | WHDR_PREPARED : hdr[4] & ~WHDR_PREPARED;
    pthread_mutex_unlock(&g_lock);
    return r;
}

uint32_t waveOutPrepareHeader(uintptr_t h, int32_t *hdr, uint32_t size) { return prepare(h, hdr, size, 1); }
uint32_t waveOutUnprepareHeader(uintptr_t h, int32_t *hdr, uint32_t size) { return prepare(h, hdr, size, 0); }

/* Fields used: dwBufferLength [1], dwFlags [4], dwLoops [5]. */
uint32_t waveOutWrite(uintptr_t h, int32_t *hdr, uint32_t size)
{
    wave *w = get(h);
    if (!w)
        return MMSYSERR_INVALHANDLE;
    uint32_t r = 0;
    if (!hdr || size != HDR_SIZE)
        r = MMSYSERR_INVALPARAM;
    else if (!(hdr[4] & WHDR_PREPARED))
        r = WAVERR_UNPREPARED;
    else if (w->playing)
        r = WAVERR_STILLPLAYING;
    else {
        int loop = (hdr[4] & (WHDR_BEGINLOOP | WHDR_ENDLOOP)) == (WHDR_BEGINLOOP | WHDR_ENDLOOP);
        int64_t loops = loop && hdr[5] > 1 ? hdr[5] : 1;
        w->end = now_ms() + (int64_t)(uint32_t)hdr[1] * loops * 1000 / w->byte_rate;
        w->hdr = (int)(intptr_t)hdr;
        w->playing = 1;
        pthread_cond_broadcast(&g_cond);
    }
    pthread_mutex_unlock(&g_lock);
    return r;
}

uint32_t waveOutPause(uintptr_t h)
{
    wave *w = get(h);
    if (!w)
        return MMSYSERR_INVALHANDLE;
    w->paused = 1;
    pthread_mutex_unlock(&g_lock);
    return 0;
}

/* Stops playing and returns the queued buffer: the player calls back its MM_WOM_DONE, and this waits
   for that. */
uint32_t waveOutReset(uintptr_t h)
{
    wave *w = get(h);
    if (!w)
        return MMSYSERR_INVALHANDLE;
    w->returned = w->playing && w->cb;
    w->playing = w->paused = 0;
    pthread_cond_broadcast(&g_cond);
    while (w->returned)
        cond_wait_ms(-1);
    pthread_mutex_unlock(&g_lock);
    return 0;
}

int CloseHandle(uintptr_t h);

uint32_t waveOutClose(uintptr_t h)
{
    wave *w = get(h);
    if (!w)
        return MMSYSERR_INVALHANDLE;
    int queued = w->playing;
    pthread_mutex_unlock(&g_lock);
    if (queued)
        return WAVERR_STILLPLAYING;
    CloseHandle(h);
    return 0;
}
