/*
 * winapi.c - stand-in for winmm.dll's MIDI calls and three kernel32 calls
 * (GetVolumeInformationA, QueryPerformanceCounter, QueryPerformanceFrequency),
 * for running TakeMon under Mono on Linux (the exe's .config maps the VB
 * Declares here with <dllmap>). No real MIDI hardware is used: there is one
 * loopback MIDI In device and one loopback MIDI Out device (both id 0). Each
 * midiOutShortMsg goes straight to the callback of every open and started In
 * handle, on the calling thread. Long (sysex) messages and input buffers are
 * accepted but never read or filled, so MIM_LONGDATA is never sent.
 *
 * Argument widths follow the VB Declares (Integer = int32_t, Long = int64_t,
 * Short = int16_t, String = ANSI char*), called with the x86-64 SysV ABI.
 *
 * Build: gcc -shared -fPIC -O2 -o libwinapi.so winapi.c -lpthread
 */
#define _POSIX_C_SOURCE 200809L
#include <pthread.h>
#include <stdint.h>
#include <string.h>
#include <sys/stat.h>
#include <sys/statvfs.h>
#include <time.h>

#define API __attribute__((visibility("default")))

enum { MMSYSERR_NOERROR = 0, MMSYSERR_BADDEVICEID = 2, MMSYSERR_INVALHANDLE = 5,
       MMSYSERR_NOMEM = 7, MMSYSERR_BADERRNUM = 9, MMSYSERR_INVALPARAM = 11 };
#define MIM_DATA          0x3C3
#define MHDR_PREPARED         2
#define CALLBACK_TYPEMASK 0x70000
#define CALLBACK_FUNCTION 0x30000
#define MAX_HANDLES          64

typedef void (*midi_in_cb)(int32_t hIn, int32_t wMsg, int32_t dwInstance,
                           int32_t dwParam1, int32_t dwParam2);

/* MIDIHDR as the VB code declares it: seven Int32 fields (28 bytes). lpData is
 * a truncated 64-bit address: never dereferenced. The pointer is never kept. */
typedef struct {
    int32_t lpData, dwBufferLength, dwBytesRecorded, dwUser, dwFlags, lpNext, Reserved;
} MIDIHDR32;

/* One table for In and Out handles; one counter, so the two never collide. */
struct handle {
    int32_t h;              /* 0 = free slot */
    int is_in;
    midi_in_cb cb;          /* In only; NULL unless opened with CALLBACK_FUNCTION */
    int32_t instance;
    int started;
    int64_t start_ms;       /* monotonic time of the last midiInStart */
};

static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static struct handle tab[MAX_HANDLES];
static int32_t next_handle = 0x100;

static int64_t now_ns(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    return (int64_t)ts.tv_sec * 1000000000 + ts.tv_nsec;
}

/* Slot of an open handle of the given kind, or -1. Call with the lock held. */
static int find(int64_t h, int is_in)
{
    for (int i = 0; i < MAX_HANDLES; i++)
        if (h != 0 && tab[i].h == h && tab[i].is_in == is_in)
            return i;
    return -1;
}

static int32_t open_handle(int32_t *lph, int32_t id, int is_in, midi_in_cb cb, int32_t instance)
{
    if (lph == NULL)
        return MMSYSERR_INVALPARAM;
    if (id != 0)
        return MMSYSERR_BADDEVICEID;
    int32_t err = MMSYSERR_NOMEM;
    pthread_mutex_lock(&lock);
    for (int i = 0; i < MAX_HANDLES && err != MMSYSERR_NOERROR; i++) {
        if (tab[i].h == 0) {
            struct handle e = { next_handle++, is_in, cb, instance, 0, 0 };
            tab[i] = e;
            *lph = e.h;
            err = MMSYSERR_NOERROR;
        }
    }
    pthread_mutex_unlock(&lock);
    return err;
}

/* op: 0 = only check, 1 = start, 2 = stop, 3 = close. */
static int32_t handle_op(int64_t h, int is_in, int op)
{
    pthread_mutex_lock(&lock);
    int i = find(h, is_in);
    if (i >= 0 && op == 1 && !tab[i].started) {
        tab[i].started = 1;
        tab[i].start_ms = now_ns() / 1000000;
    } else if (i >= 0 && op == 2) {
        tab[i].started = 0;
    } else if (i >= 0 && op == 3) {
        memset(&tab[i], 0, sizeof tab[i]);
    }
    pthread_mutex_unlock(&lock);
    return i >= 0 ? MMSYSERR_NOERROR : MMSYSERR_INVALHANDLE;
}

/* Prepare/unprepare/add/long: only dwFlags is touched, the data never read. */
static int32_t header_op(int32_t h, int is_in, MIDIHDR32 *hdr, int32_t size, int set, int clear)
{
    if (handle_op(h, is_in, 0) != MMSYSERR_NOERROR)
        return MMSYSERR_INVALHANDLE;
    if (hdr == NULL || size < (int32_t)sizeof(MIDIHDR32))
        return MMSYSERR_INVALPARAM;
    hdr->dwFlags = (hdr->dwFlags | set) & ~clear;
    return MMSYSERR_NOERROR;
}

/* Copies a string into a caller buffer of 'size' bytes, always NUL-terminated. */
static void put_str(char *dst, int32_t size, const char *src)
{
    if (dst == NULL || size <= 0)
        return;
    size_t n = strlen(src);
    if (n > (size_t)size - 1)
        n = (size_t)size - 1;
    memcpy(dst, src, n);
    dst[n] = '\0';
}

/* Fills a packed caps struct: wMid, wPid, vDriverVersion, then the name. At
 * most 'size' bytes are written; the name stays NUL-terminated within them. */
static int32_t get_caps(int32_t id, void *caps, int32_t size, unsigned char *buf,
                        int32_t buflen, int32_t namelen, const char *name)
{
    if (id != 0)
        return MMSYSERR_BADDEVICEID;
    if (caps == NULL || size <= 0)
        return MMSYSERR_INVALPARAM;
    int32_t n = size < buflen ? size : buflen;
    buf[4] = 1;                                 /* driver version 1 */
    put_str((char *)buf + 8, (n - 8 < namelen) ? n - 8 : namelen, name);
    memcpy(caps, buf, (size_t)n);
    return MMSYSERR_NOERROR;
}

static int32_t error_text(int32_t err, char *text, int32_t size)
{
    static const char *const msgs[] = {
        "no error", "unspecified error", "bad device id", "driver failed enable",
        "device already allocated", "invalid handle", "no device driver present",
        "memory allocation error", "function not supported", "error number out of range",
        "invalid flag", "invalid parameter"
    };
    if (text == NULL || size <= 0)
        return MMSYSERR_INVALPARAM;
    int known = err >= 0 && err < (int32_t)(sizeof msgs / sizeof msgs[0]);
    put_str(text, size, known ? msgs[err] : "unknown error");
    return known ? MMSYSERR_NOERROR : MMSYSERR_BADERRNUM;
}

/* ---- MIDI In ---- */

API int32_t midiInGetNumDevs(void) { return 1; }

API int32_t midiInGetDevCapsA(int32_t id, void *caps, int32_t size)
{
    unsigned char buf[136] = {0};           /* szPname[128] at offset 8 */
    return get_caps(id, caps, size, buf, sizeof buf, 128, "TakeMon Loopback In");
}

API int32_t midiInOpen(int32_t *lph, int32_t id, midi_in_cb cb, int32_t instance, int32_t flags)
{
    if ((flags & CALLBACK_TYPEMASK) != CALLBACK_FUNCTION)
        cb = NULL;                          /* only function callbacks are served */
    return open_handle(lph, id, 1, cb, instance);
}

API int32_t midiInStart(int32_t h) { return handle_op(h, 1, 1); }
API int32_t midiInStop(int32_t h)  { return handle_op(h, 1, 2); }
API int32_t midiInReset(int32_t h) { return handle_op(h, 1, 2); }
API int32_t midiInClose(int32_t h) { return handle_op(h, 1, 3); }

API int32_t midiInPrepareHeader(int32_t h, MIDIHDR32 *hdr, int32_t size)
{ return header_op(h, 1, hdr, size, MHDR_PREPARED, 0); }
API int32_t midiInUnprepareHeader(int32_t h, MIDIHDR32 *hdr, int32_t size)
{ return header_op(h, 1, hdr, size, 0, MHDR_PREPARED); }
API int32_t midiInAddBuffer(int32_t h, MIDIHDR32 *hdr, int32_t size)
{ return header_op(h, 1, hdr, size, 0, 0); }

API int32_t midiInGetErrorTextA(int32_t err, char *text, int32_t size)
{ return error_text(err, text, size); }

/* ---- MIDI Out ---- */

API int32_t midiOutGetNumDevs(void) { return 1; }

API int32_t midiOutGetDevCapsA(int32_t id, void *caps, int32_t size)
{
    /* szPname[32] at 8, then wTechnology, wVoices, wNotes, wChannelMask, dwSupport */
    unsigned char buf[52] = {0};
    buf[40] = 1;                            /* wTechnology = MOD_MIDIPORT */
    buf[46] = 0xFF; buf[47] = 0xFF;         /* wChannelMask: all 16 channels */
    return get_caps(id, caps, size, buf, sizeof buf, 32, "TakeMon Loopback Out");
}

API int32_t midiOutOpen(int32_t *lph, int32_t id, int32_t callback, int32_t instance, int32_t flags)
{
    (void)callback; (void)flags;            /* Out never calls back */
    return open_handle(lph, id, 0, NULL, instance);
}

API int32_t midiOutClose(int32_t h) { return handle_op(h, 0, 3); }

/* The loopback. Targets are copied first so no lock is held during callbacks. */
API int32_t midiOutShortMsg(int32_t h, int32_t msg)
{
    struct handle targets[MAX_HANDLES];
    int n = 0;
    pthread_mutex_lock(&lock);
    int ok = find(h, 0) >= 0;
    for (int i = 0; ok && i < MAX_HANDLES; i++)
        if (tab[i].h != 0 && tab[i].is_in && tab[i].started && tab[i].cb != NULL)
            targets[n++] = tab[i];
    pthread_mutex_unlock(&lock);
    if (!ok)
        return MMSYSERR_INVALHANDLE;
    int64_t ms = now_ns() / 1000000;
    for (int i = 0; i < n; i++)
        targets[i].cb(targets[i].h, MIM_DATA, targets[i].instance, msg,
                      (int32_t)(ms - targets[i].start_ms));
    return MMSYSERR_NOERROR;
}

API int32_t midiOutPrepareHeader(int32_t h, MIDIHDR32 *hdr, int32_t size)
{ return header_op(h, 0, hdr, size, MHDR_PREPARED, 0); }
API int32_t midiOutUnprepareHeader(int32_t h, MIDIHDR32 *hdr, int32_t size)
{ return header_op(h, 0, hdr, size, 0, MHDR_PREPARED); }
API int32_t midiOutLongMsg(int32_t h, MIDIHDR32 *hdr, int32_t size)
{ return header_op(h, 0, hdr, size, 0, 0); }

API int32_t midiOutGetErrorTextA(int32_t err, char *text, int32_t size)
{ return error_text(err, text, size); }

/* ---- kernel32 ---- */

/* The root path is ignored; the serial comes from the Linux root file system.
 * maxComponentLength and fileSystemFlags arrive by value and are ignored. */
API int32_t GetVolumeInformationA(const char *root, char *volName, int32_t volNameSize,
                                  int32_t *serial, int32_t maxComponentLength,
                                  int32_t fileSystemFlags, char *fsName, int32_t fsNameSize)
{
    (void)root; (void)maxComponentLength; (void)fileSystemFlags;
    uint64_t id = 0;
    struct statvfs vfs;
    struct stat st;
    if (statvfs("/", &vfs) == 0)
        id = (uint64_t)vfs.f_fsid;
    if ((uint32_t)(id ^ (id >> 32)) == 0 && stat("/", &st) == 0)
        id = (uint64_t)st.st_dev;
    uint32_t s = (uint32_t)(id ^ (id >> 32));
    if (serial != NULL)
        *serial = (int32_t)(s != 0 ? s : 0x544B4D4E);   /* never 0 */
    put_str(volName, volNameSize, "");
    put_str(fsName, fsNameSize, "LINUX");
    return 1;
}

API int32_t QueryPerformanceCounter(int64_t *count)
{
    if (count != NULL)
        *count = now_ns();
    return count != NULL;
}

API int32_t QueryPerformanceFrequency(int64_t *freq)
{
    if (freq != NULL)
        *freq = 1000000000;                 /* the counter is in nanoseconds */
    return freq != NULL;
}
