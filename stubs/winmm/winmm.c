/*
 * Stand-in for the waveform audio part of winmm.dll, for machines without Windows sound devices.
 * Built as libwinmm.so, which Mono loads for NAudio's DllImport("winmm.dll"). It holds only the
 * functions that NAudio.WinMM 2.2.1's WaveOutEvent, WaveInEvent and their buffers call.
 *
 * Output devices 0 and 1 ("Stand-in Output 1" and "2") write every buffer they play, in the
 * format they were opened with, to waveout<N>.wav in the folder $WINMM_OUT_DIR (default /tmp).
 * Input device 0 ("Stand-in Input 1") records 16-bit PCM from the WAV file $WINMM_IN_FILE,
 * converted to the channels and rate it was opened with; silence without the file or past its end.
 * Buffers come back done at the pace of their duration; pause holds them, restart goes on and
 * reset returns them all. NAudio waits on a Mono event handle, so a finished buffer is signalled
 * through the runtime's exported embedding API.
 */
#include <dlfcn.h>
#include <pthread.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>

#define WHDR_DONE 1
#define WHDR_PREPARED 2
#define WHDR_INQUEUE 0x10
#define MMSYSERR_BADDEVICEID 2
#define MMSYSERR_INVALHANDLE 5
#define OUT_DEVICES 2
#define IN_DEVICES 1

typedef struct WAVEHDR {
    unsigned char *lpData;
    uint32_t dwBufferLength, dwBytesRecorded;
    uintptr_t dwUser;
    uint32_t dwFlags, dwLoops;
    struct WAVEHDR *lpNext;
    uintptr_t reserved;
} WAVEHDR;

#pragma pack(push, 2)
typedef struct {
    uint16_t wFormatTag, nChannels;
    uint32_t nSamplesPerSec, nAvgBytesPerSec;
    uint16_t nBlockAlign, wBitsPerSample, cbSize;
} WAVEFORMATEX;
#pragma pack(pop)

typedef struct {
    int input, running, closing;
    WAVEFORMATEX fmt;
    unsigned char extra[64];
    void *event;
    WAVEHDR *head, *tail;
    uint32_t pos;               /* bytes of the head buffer already played or recorded */
    FILE *file;                 /* output: the WAV file */
    uint32_t written;
    int16_t *src;               /* input: the source samples */
    uint32_t srcFrames, srcChannels, srcRate;
    uint64_t frames;            /* input: frames delivered so far */
    pthread_t thread;
    pthread_mutex_t mu;
    pthread_cond_t cv;
} Device;

/* Open devices; a call with any other handle is refused, as winmm.dll does. */
static Device *open_devices[64];
static pthread_mutex_t open_mu = PTHREAD_MUTEX_INITIALIZER;

/* Holds open_mu while the handle is in use; returns 0 when the handle is not an open device. */
static int use(Device *d)
{
    pthread_mutex_lock(&open_mu);
    for (size_t i = 0; d && i < sizeof open_devices / sizeof *open_devices; i++)
        if (open_devices[i] == d)
            return 1;
    pthread_mutex_unlock(&open_mu);
    return 0;
}

static int done(int result)
{
    pthread_mutex_unlock(&open_mu);
    return result;
}

/* Sets a Mono event handle: NAudio's event handles are Mono's own, not Win32's. The thread is
 * attached to Mono only for the call to System.Threading.NativeEventCalls.SetEvent_internal, then
 * fully detached again, so that neither the garbage collector nor the end of the program ever
 * waits for it. */
static void signal_event(void *handle)
{
    static void *(*root)(void), *(*attach)(void *), (*detach)(void *), (*forget)(void);
    static void *(*corlib)(void), *(*cls)(void *, const char *, const char *);
    static void *(*find)(void *, const char *, int), *(*invoke)(void *, void *, void **, void **);
    static void *method;
    if (!invoke) {
        root = dlsym(RTLD_DEFAULT, "mono_get_root_domain");
        attach = dlsym(RTLD_DEFAULT, "mono_thread_attach");
        detach = dlsym(RTLD_DEFAULT, "mono_thread_detach");
        forget = dlsym(RTLD_DEFAULT, "mono_thread_info_detach");
        corlib = dlsym(RTLD_DEFAULT, "mono_get_corlib");
        cls = dlsym(RTLD_DEFAULT, "mono_class_from_name");
        find = dlsym(RTLD_DEFAULT, "mono_class_get_method_from_name");
        invoke = dlsym(RTLD_DEFAULT, "mono_runtime_invoke");
    }
    if (!root || !attach || !detach || !forget || !corlib || !cls || !find || !invoke)
        return;
    void *thread = attach(root());
    if (!method)
        method = find(cls(corlib(), "System.Threading", "NativeEventCalls"), "SetEvent_internal", 1);
    void *args[1] = { &handle };
    if (method)
        invoke(method, NULL, args, NULL);
    detach(thread);
    forget();
}

static void write_wav_sizes(Device *d)
{
    uint32_t fmtSize = d->fmt.wFormatTag == 1 && !d->fmt.cbSize ? 16 : 18 + d->fmt.cbSize;
    uint32_t riff = 4 + 8 + fmtSize + 8 + d->written;
    fseek(d->file, 4, SEEK_SET);
    fwrite(&riff, 4, 1, d->file);
    fseek(d->file, 12 + 8 + fmtSize + 4, SEEK_SET);
    fwrite(&d->written, 4, 1, d->file);
    fseek(d->file, 0, SEEK_END);
    fflush(d->file);
}

static void open_wav_out(Device *d, int number)
{
    const char *dir = getenv("WINMM_OUT_DIR");
    char path[4096];
    snprintf(path, sizeof path, "%s/waveout%d.wav", dir && *dir ? dir : "/tmp", number);
    if (!(d->file = fopen(path, "wb")))
        return;
    uint32_t fmtSize = d->fmt.wFormatTag == 1 && !d->fmt.cbSize ? 16 : 18 + d->fmt.cbSize;
    fwrite("RIFF\0\0\0\0WAVEfmt ", 1, 16, d->file);
    fwrite(&fmtSize, 4, 1, d->file);
    fwrite(&d->fmt, 1, fmtSize < 18 ? fmtSize : 18, d->file);
    fwrite(d->extra, 1, fmtSize > 18 ? fmtSize - 18 : 0, d->file);
    fwrite("data\0\0\0\0", 1, 8, d->file);
    write_wav_sizes(d);
}

/* Reads 16-bit PCM samples from $WINMM_IN_FILE; anything else leaves the device silent. */
static void open_wav_in(Device *d)
{
    const char *path = getenv("WINMM_IN_FILE");
    FILE *f = path && *path ? fopen(path, "rb") : NULL;
    unsigned char head[12], chunk[8];
    WAVEFORMATEX fmt = { 0 };
    if (!f)
        return;
    if (fread(head, 1, 12, f) == 12 && !memcmp(head, "RIFF", 4) && !memcmp(head + 8, "WAVE", 4)) {
        while (fread(chunk, 1, 8, f) == 8) {
            uint32_t size;
            memcpy(&size, chunk + 4, 4);
            if (!memcmp(chunk, "fmt ", 4) && size >= 16) {
                if (fread(&fmt, 1, 16, f) != 16)
                    break;
                fseek(f, (long)(size - 16 + (size & 1)), SEEK_CUR);
            } else if (!memcmp(chunk, "data", 4) && fmt.wFormatTag == 1 && fmt.wBitsPerSample == 16 && fmt.nChannels) {
                d->src = malloc(size ? size : 1);
                d->srcFrames = (uint32_t)fread(d->src, 1, size, f) / 2 / fmt.nChannels;
                d->srcChannels = fmt.nChannels;
                d->srcRate = fmt.nSamplesPerSec;
                break;
            } else {
                fseek(f, (long)(size + (size & 1)), SEEK_CUR);
            }
        }
    }
    fclose(f);
}

/* Fills a recorded buffer from the source at the device's own channels and rate. */
static void fill_input(Device *d, WAVEHDR *h)
{
    uint32_t channels = d->fmt.nChannels, count = h->dwBufferLength / d->fmt.nBlockAlign;
    memset(h->lpData, 0, h->dwBufferLength);
    for (uint32_t i = 0; i < count && d->fmt.wBitsPerSample == 16; i++, d->frames++) {
        uint64_t at = d->frames * d->srcRate / d->fmt.nSamplesPerSec;
        for (uint32_t c = 0; c < channels && at < d->srcFrames; c++) {
            uint32_t from = c < d->srcChannels ? c : d->srcChannels - 1;
            memcpy(h->lpData + (i * channels + c) * 2, &d->src[at * d->srcChannels + from], 2);
        }
    }
    h->dwBytesRecorded = h->dwBufferLength;
}

static uint64_t now_ns(void)
{
    struct timespec t;
    clock_gettime(CLOCK_MONOTONIC, &t);
    return (uint64_t)t.tv_sec * 1000000000u + (uint64_t)t.tv_nsec;
}

/* Plays or records the queued buffers one after another, each over its own duration. */
static void *run_device(void *arg)
{
    Device *d = arg;
    pthread_mutex_lock(&d->mu);
    uint64_t last = now_ns();
    while (!d->closing) {
        if (!d->head || !d->running) {
            pthread_cond_wait(&d->cv, &d->mu);
            last = now_ns();
            continue;
        }
        WAVEHDR *h = d->head;
        uint64_t rate = d->fmt.nAvgBytesPerSec ? d->fmt.nAvgBytesPerSec : 1;
        uint64_t due = last + (uint64_t)(h->dwBufferLength - d->pos) * 1000000000u / rate;
        struct timespec until = { (time_t)(due / 1000000000u), (long)(due % 1000000000u) };
        pthread_cond_timedwait(&d->cv, &d->mu, &until);
        uint64_t now = now_ns();
        if (d->head != h || !d->running || d->closing) {
            if (d->head == h) {
                uint64_t played = (now - last) * rate / 1000000000u;
                d->pos = (uint32_t)(played < h->dwBufferLength - d->pos ? d->pos + played : h->dwBufferLength);
            }
            last = now;
            continue;
        }
        if (now < due)
            continue;
        last = due;
        if (d->input) {
            fill_input(d, h);
        } else if (d->file) {
            fwrite(h->lpData, 1, h->dwBufferLength, d->file);
            d->written += h->dwBufferLength;
            write_wav_sizes(d);
        }
        d->head = h->lpNext;
        if (!d->head)
            d->tail = NULL;
        d->pos = 0;
        h->dwFlags = (h->dwFlags & ~WHDR_INQUEUE) | WHDR_DONE;
        void *event = d->event;
        pthread_mutex_unlock(&d->mu);
        signal_event(event);
        pthread_mutex_lock(&d->mu);
    }
    pthread_mutex_unlock(&d->mu);
    return NULL;
}

static int open_device(Device **out, uintptr_t id, const WAVEFORMATEX *fmt, void *event, int input)
{
    int number = id == (uintptr_t)-1 ? 0 : (int)id;
    if (number < 0 || number >= (input ? IN_DEVICES : OUT_DEVICES))
        return MMSYSERR_BADDEVICEID;
    Device *d = calloc(1, sizeof *d);
    d->input = input;
    d->running = !input;
    d->fmt = *fmt;
    if (fmt->cbSize && fmt->cbSize <= sizeof d->extra)
        memcpy(d->extra, fmt + 1, fmt->cbSize);
    else
        d->fmt.cbSize = 0;
    d->event = event;
    pthread_condattr_t clock;
    pthread_condattr_init(&clock);
    pthread_condattr_setclock(&clock, CLOCK_MONOTONIC);
    pthread_mutex_init(&d->mu, NULL);
    pthread_cond_init(&d->cv, &clock);
    if (input)
        open_wav_in(d);
    else
        open_wav_out(d, number);
    pthread_create(&d->thread, NULL, run_device, d);
    pthread_mutex_lock(&open_mu);
    for (size_t i = 0; i < sizeof open_devices / sizeof *open_devices; i++)
        if (!open_devices[i]) {
            open_devices[i] = d;
            break;
        }
    pthread_mutex_unlock(&open_mu);
    *out = d;
    return 0;
}

static int set_running(Device *d, int running)
{
    pthread_mutex_lock(&d->mu);
    d->running = running;
    pthread_cond_signal(&d->cv);
    pthread_mutex_unlock(&d->mu);
    return 0;
}

/* Returns every queued buffer as done and empty; an output device plays again on the next write. */
static int reset(Device *d)
{
    pthread_mutex_lock(&d->mu);
    for (WAVEHDR *h = d->head; h; h = h->lpNext) {
        h->dwBytesRecorded = 0;
        h->dwFlags = (h->dwFlags & ~WHDR_INQUEUE) | WHDR_DONE;
    }
    d->head = d->tail = NULL;
    d->pos = 0;
    d->running = !d->input;
    pthread_cond_signal(&d->cv);
    pthread_mutex_unlock(&d->mu);
    return 0;
}

static int queue(Device *d, WAVEHDR *h)
{
    pthread_mutex_lock(&d->mu);
    h->dwFlags = (h->dwFlags & ~WHDR_DONE) | WHDR_INQUEUE;
    h->dwBytesRecorded = 0;
    h->lpNext = NULL;
    if (d->tail)
        d->tail->lpNext = h;
    else
        d->head = h;
    d->tail = h;
    pthread_cond_signal(&d->cv);
    pthread_mutex_unlock(&d->mu);
    return 0;
}

static int close_device(Device *d)
{
    for (size_t i = 0; i < sizeof open_devices / sizeof *open_devices; i++)
        if (open_devices[i] == d)
            open_devices[i] = NULL;
    pthread_mutex_unlock(&open_mu);
    reset(d);
    pthread_mutex_lock(&d->mu);
    d->closing = 1;
    pthread_cond_signal(&d->cv);
    pthread_mutex_unlock(&d->mu);
    pthread_join(d->thread, NULL);
    if (d->file)
        fclose(d->file);
    free(d->src);
    pthread_mutex_destroy(&d->mu);
    pthread_cond_destroy(&d->cv);
    free(d);
    return 0;
}

/* Fills WAVEOUTCAPS or WAVEINCAPS; NAudio's size tells whether the name is ANSI or UTF-16. */
static int get_caps(uintptr_t id, unsigned char *caps, uint32_t size, int input)
{
    int count = input ? IN_DEVICES : OUT_DEVICES, wide = size > (input ? 96u : 100u);
    if (id >= (uintptr_t)count)
        return MMSYSERR_BADDEVICEID;
    char name[32];
    snprintf(name, sizeof name, "Stand-in %s %d", input ? "Input" : "Output", (int)id + 1);
    memset(caps, 0, size);
    for (size_t i = 0; name[i]; i++)
        caps[8 + (wide ? 2 * i : i)] = (unsigned char)name[i];
    uint16_t channels = 2;
    memcpy(caps + 8 + (wide ? 64 : 32) + 4, &channels, 2);
    return 0;
}

static int set_flag(WAVEHDR *h, uint32_t flag, int on)
{
    h->dwFlags = on ? h->dwFlags | flag : h->dwFlags & ~flag;
    return 0;
}

int waveOutGetNumDevs(void) { return OUT_DEVICES; }
int waveOutGetDevCaps(uintptr_t id, void *caps, uint32_t size) { return get_caps(id, caps, size, 0); }
int waveOutOpen(Device **h, uintptr_t id, const WAVEFORMATEX *fmt, void *cb, void *inst, uint32_t flags)
{
    return open_device(h, id, fmt, cb, 0);
}
int waveOutPrepareHeader(Device *d, WAVEHDR *h, uint32_t size) { return set_flag(h, WHDR_PREPARED, 1); }
int waveOutUnprepareHeader(Device *d, WAVEHDR *h, uint32_t size) { return set_flag(h, WHDR_PREPARED, 0); }
int waveOutWrite(Device *d, WAVEHDR *h, uint32_t size) { return use(d) ? done(queue(d, h)) : MMSYSERR_INVALHANDLE; }
int waveOutPause(Device *d) { return use(d) ? done(set_running(d, 0)) : MMSYSERR_INVALHANDLE; }
int waveOutRestart(Device *d) { return use(d) ? done(set_running(d, 1)) : MMSYSERR_INVALHANDLE; }
int waveOutReset(Device *d) { return use(d) ? done(reset(d)) : MMSYSERR_INVALHANDLE; }
int waveOutClose(Device *d) { return use(d) ? close_device(d) : MMSYSERR_INVALHANDLE; }

int waveInGetNumDevs(void) { return IN_DEVICES; }
int waveInGetDevCaps(uintptr_t id, void *caps, uint32_t size) { return get_caps(id, caps, size, 1); }
int waveInOpen(Device **h, uintptr_t id, const WAVEFORMATEX *fmt, void *cb, void *inst, uint32_t flags)
{
    return open_device(h, id, fmt, cb, 1);
}
int waveInPrepareHeader(Device *d, WAVEHDR *h, uint32_t size) { return set_flag(h, WHDR_PREPARED, 1); }
int waveInUnprepareHeader(Device *d, WAVEHDR *h, uint32_t size) { return set_flag(h, WHDR_PREPARED, 0); }
int waveInAddBuffer(Device *d, WAVEHDR *h, uint32_t size) { return use(d) ? done(queue(d, h)) : MMSYSERR_INVALHANDLE; }
int waveInStart(Device *d) { return use(d) ? done(set_running(d, 1)) : MMSYSERR_INVALHANDLE; }
int waveInStop(Device *d) { return use(d) ? done(set_running(d, 0)) : MMSYSERR_INVALHANDLE; }
int waveInReset(Device *d) { return use(d) ? done(reset(d)) : MMSYSERR_INVALHANDLE; }
int waveInClose(Device *d) { return use(d) ? close_device(d) : MMSYSERR_INVALHANDLE; }
