/*
 * STAND-IN, not the real thing: Windows' HID stack (hid.dll, setupapi.dll, kernel32, user32.dll)
 * and an LPC1343 board, for running LPC1343 HID TEST under Mono on Linux, where neither can be had.
 * Built into lib/libhid.so; libsetupapi.so, libkernel32.so and libuser32.so are links to it, so that
 * all four names share one state. Only the calls that the program makes are here.
 *
 * Two HID interfaces are present: a USB mouse and then the board (VID 1FC9, PID 3, or the hex value
 * of LPC1343_STUB_PID). The board keeps the LED byte of the last Output report and returns it in
 * every Input report, [report ID 0, LED byte]; a read completes at once and signals its event.
 */
#include <pthread.h>
#include <stdint.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <unistd.h>

typedef int32_t BOOL;
typedef uint32_t DWORD;
typedef uintptr_t HANDLE;
typedef struct { uint32_t d1; uint16_t d2, d3; uint8_t d4[8]; } GUID;

#define INVALID_HANDLE_VALUE ((HANDLE)-1)
#define WAIT_OBJECT_0 0
#define WAIT_TIMEOUT 0x102
#define DIGCF_DEVICEINTERFACE 0x10
#define DBT_DEVTYP_DEVICEINTERFACE 5
#define HIDP_STATUS_SUCCESS 0x110000
#define FILE_BASE 0x10000 /* file handles: FILE_BASE + (serial << 2) + device number (1 or 2) */
#define EVENT_BASE 0x8000 /* event handles: EVENT_BASE + slot */
#define MAX_EVENTS 16
#define MAX_NOTIFICATIONS 64 /* registrations that may be live at once */

typedef struct { uint32_t Size; uint16_t VendorID, ProductID, VersionNumber; } HIDD_ATTRIBUTES;
typedef struct {
    uint16_t Usage, UsagePage, InputReportByteLength, OutputReportByteLength, FeatureReportByteLength;
    uint16_t Reserved[17];
    uint16_t NumberLinkCollectionNodes, NumberInputButtonCaps, NumberInputValueCaps,
        NumberInputDataIndices, NumberOutputButtonCaps, NumberOutputValueCaps,
        NumberOutputDataIndices, NumberFeatureButtonCaps, NumberFeatureValueCaps,
        NumberFeatureDataIndices;
} HIDP_CAPS;
typedef struct { DWORD cbSize; GUID InterfaceClassGuid; DWORD Flags; uintptr_t Reserved; } SP_DEVICE_INTERFACE_DATA;
typedef struct { uintptr_t Internal, InternalHigh; DWORD Offset, OffsetHigh; HANDLE hEvent; } OVERLAPPED;
typedef struct { DWORD size, devicetype, reserved; GUID classguid; } DEV_BROADCAST_DEVICEINTERFACE;

static const GUID hid_guid = { 0x4D1E55B2, 0xF16F, 0x11CF, { 0x88, 0xCB, 0x00, 0x11, 0x11, 0x00, 0x00, 0x30 } };

typedef struct { const char *path; uint16_t vid, pid, usage_page, usage; } DEVICE;
static DEVICE devices[2] = {
    { "\\\\?\\hid#vid_046d&pid_c077#7&1a2b3c4d&0&0000#{4d1e55b2-f16f-11cf-88cb-001111000030}", 0x046D, 0xC077, 1, 2 },
    { "\\\\?\\hid#vid_1fc9&pid_0003#7&5e6f7a8b&0&0000#{4d1e55b2-f16f-11cf-88cb-001111000030}", 0x1FC9, 0x0003, 0xFF00, 1 },
};
#define REPORT_LENGTH 2

static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static unsigned file_serial, notifications;
static uint8_t board_leds;
static struct { int used, manual, signalled; } events[MAX_EVENTS];
static HANDLE live_notifications[MAX_NOTIFICATIONS];

/* The board's device, 1 or 2, that a file handle stands for; 0 for no file handle. */
static int device_of(HANDLE h)
{
    int dev = (int)(h & 3);
    return (h >= FILE_BASE && (dev == 1 || dev == 2)) ? dev : 0;
}

static uint16_t board_pid(void)
{
    const char *pid = getenv("LPC1343_STUB_PID");
    return pid ? (uint16_t)strtoul(pid, NULL, 16) : devices[1].pid;
}

/* ---- setupapi ---- */

HANDLE SetupDiGetClassDevs(const GUID *guid, const char *enumerator, HANDLE parent, DWORD flags)
{
    (void)enumerator; (void)parent;
    /* The set holds the HID interfaces for the HID class GUID, else none. */
    return (flags & DIGCF_DEVICEINTERFACE) && memcmp(guid, &hid_guid, sizeof(GUID)) == 0 ? 2 : 1;
}

BOOL SetupDiEnumDeviceInterfaces(HANDLE set, void *info, const GUID *guid, DWORD index, SP_DEVICE_INTERFACE_DATA *data)
{
    (void)info;
    if (set != 2 || index >= 2 || memcmp(guid, &hid_guid, sizeof(GUID)) != 0) return 0;
    data->InterfaceClassGuid = hid_guid;
    data->Flags = 1; /* SPINT_ACTIVE */
    data->Reserved = index;
    return 1;
}

BOOL SetupDiGetDeviceInterfaceDetail(HANDLE set, SP_DEVICE_INTERFACE_DATA *data, void *detail, DWORD size,
                                     DWORD *required, void *info)
{
    (void)info;
    if (set != 2 || data->Reserved >= 2) return 0;
    const char *path = devices[data->Reserved].path;
    DWORD need = 4 + (DWORD)strlen(path) + 1;
    if (required) *required = need;
    if (!detail || size < need) return 0;
    strcpy((char *)detail + 4, path);
    return 1;
}

BOOL SetupDiDestroyDeviceInfoList(HANDLE set) { return set == 1 || set == 2; }

/* ---- hid ---- */

void HidD_GetHidGuid(GUID *guid) { *guid = hid_guid; }

BOOL HidD_GetAttributes(HANDLE h, HIDD_ATTRIBUTES *attributes)
{
    int dev = device_of(h);
    if (!dev) return 0;
    attributes->VendorID = devices[dev - 1].vid;
    attributes->ProductID = dev == 2 ? board_pid() : devices[dev - 1].pid;
    attributes->VersionNumber = 0x0100;
    return 1;
}

BOOL HidD_GetPreparsedData(HANDLE h, void **preparsed)
{
    int dev = device_of(h);
    if (!dev) return 0;
    HIDP_CAPS *caps = calloc(1, sizeof(HIDP_CAPS));
    caps->UsagePage = devices[dev - 1].usage_page;
    caps->Usage = devices[dev - 1].usage;
    caps->InputReportByteLength = REPORT_LENGTH;
    caps->OutputReportByteLength = REPORT_LENGTH;
    caps->NumberLinkCollectionNodes = 1;
    *preparsed = caps;
    return 1;
}

int HidP_GetCaps(void *preparsed, HIDP_CAPS *caps)
{
    *caps = *(HIDP_CAPS *)preparsed;
    return HIDP_STATUS_SUCCESS;
}

BOOL HidD_FreePreparsedData(void *preparsed) { free(preparsed); return 1; }

BOOL HidD_GetNumInputBuffers(HANDLE h, DWORD *count)
{
    if (!device_of(h)) return 0;
    *count = 32;
    return 1;
}

BOOL HidD_FlushQueue(HANDLE h) { return device_of(h) != 0; } /* reads never queue up here */

/* ---- kernel32 ---- */

HANDLE CreateFile(const char *name, DWORD access, DWORD share, void *security, DWORD creation, DWORD flags, HANDLE tmpl)
{
    (void)access; (void)share; (void)security; (void)creation; (void)flags; (void)tmpl;
    for (int i = 0; name && i < 2; i++) {
        if (strcasecmp(name, devices[i].path) == 0) {
            pthread_mutex_lock(&lock);
            HANDLE h = FILE_BASE + ((HANDLE)++file_serial << 2) + (HANDLE)(i + 1);
            pthread_mutex_unlock(&lock);
            return h;
        }
    }
    return INVALID_HANDLE_VALUE;
}

HANDLE CreateEvent(void *security, BOOL manual, BOOL initial, const char *name)
{
    (void)security; (void)name;
    HANDLE h = 0;
    pthread_mutex_lock(&lock);
    for (int i = 0; i < MAX_EVENTS && !h; i++) {
        if (!events[i].used) {
            events[i].used = 1; events[i].manual = manual; events[i].signalled = initial;
            h = EVENT_BASE + (HANDLE)i;
        }
    }
    pthread_mutex_unlock(&lock);
    return h;
}

static int event_slot(HANDLE h)
{
    return h >= EVENT_BASE && h < EVENT_BASE + MAX_EVENTS && events[h - EVENT_BASE].used ? (int)(h - EVENT_BASE) : -1;
}

static void set_event(HANDLE h, int signalled)
{
    pthread_mutex_lock(&lock);
    int slot = event_slot(h);
    if (slot >= 0) events[slot].signalled = signalled;
    pthread_mutex_unlock(&lock);
}

BOOL CloseHandle(HANDLE h)
{
    pthread_mutex_lock(&lock);
    int slot = event_slot(h);
    if (slot >= 0) events[slot].used = 0;
    pthread_mutex_unlock(&lock);
    return slot >= 0 || device_of(h) != 0;
}

DWORD WaitForSingleObject(HANDLE h, DWORD milliseconds)
{
    for (int pass = 0; pass < 2; pass++) {
        pthread_mutex_lock(&lock);
        int slot = event_slot(h), done = slot >= 0 && events[slot].signalled;
        if (done && !events[slot].manual) events[slot].signalled = 0;
        pthread_mutex_unlock(&lock);
        if (done) return WAIT_OBJECT_0;
        /* Nothing else signals an event here, so after the timeout the answer is final. */
        if (pass == 0) usleep(milliseconds * 1000u);
    }
    return WAIT_TIMEOUT;
}

BOOL ReadFile(HANDLE h, void *buffer, DWORD length, DWORD *read, OVERLAPPED *overlapped)
{
    if (overlapped) set_event(overlapped->hEvent, 0);
    if (device_of(h) != 2 || length < REPORT_LENGTH) return 0;
    uint8_t report[REPORT_LENGTH] = { 0, board_leds };
    memcpy(buffer, report, REPORT_LENGTH);
    if (read) *read = REPORT_LENGTH;
    if (overlapped) {
        overlapped->Internal = 0;
        overlapped->InternalHigh = REPORT_LENGTH;
        set_event(overlapped->hEvent, 1);
    }
    return 1;
}

BOOL WriteFile(HANDLE h, const void *buffer, DWORD length, DWORD *written, OVERLAPPED *overlapped)
{
    (void)overlapped;
    if (device_of(h) != 2 || length != REPORT_LENGTH) return 0;
    board_leds = ((const uint8_t *)buffer)[1];
    if (written) *written = length;
    return 1;
}

BOOL CancelIo(HANDLE h) { return device_of(h) != 0; } /* no read is ever left pending */

/* ---- user32 ---- */

HANDLE RegisterDeviceNotification(HANDLE window, const DEV_BROADCAST_DEVICEINTERFACE *filter, DWORD flags)
{
    (void)flags;
    if (!window || filter->devicetype != DBT_DEVTYP_DEVICEINTERFACE) return 0;
    HANDLE h = 0;
    pthread_mutex_lock(&lock);
    for (int i = 0; i < MAX_NOTIFICATIONS && !h; i++)
        if (!live_notifications[i]) h = live_notifications[i] = 0x9000 + ++notifications;
    pthread_mutex_unlock(&lock);
    return h;
}

/* A handle that was never given, or was unregistered already, is refused, as on Windows. */
BOOL UnregisterDeviceNotification(HANDLE h)
{
    BOOL found = 0;
    pthread_mutex_lock(&lock);
    for (int i = 0; i < MAX_NOTIFICATIONS && h && !found; i++)
        if (live_notifications[i] == h) live_notifications[i] = 0, found = 1;
    pthread_mutex_unlock(&lock);
    return found;
}
