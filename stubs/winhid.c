/*
 * winhid.c - a stand-in for the Windows HID API (kernel32.dll, hid.dll, setupapi.dll and
 * user32.dll) with one simulated calibrator, for running CalUtility3 on machines without Windows.
 *
 * Mono loads it in place of those DLLs: for Lib "hid.dll" it tries libhid.so on LD_LIBRARY_PATH,
 * and likewise libsetupapi.so and libuser32.so, which the build makes links to this one library,
 * so that all of them share one state. Mono's own config (/etc/mono/config) maps kernel32.dll to
 * the process's global symbols ("__Internal"), so the kernel32 functions are found there: the
 * start command preloads this library (LD_PRELOAD) to put them there from the start. A link
 * libkernel32.so serves a Mono without that mapping.
 *
 * It implements exactly the functions that src/FileIOApiDeclarations.vb, HidApiDeclarations.vb,
 * DeviceManagementApiDeclarations.vb and DebuggingDeclarations.vb declare, with the layouts Mono
 * marshals for them: kernel handles are the 32-bit Integers the declarations pass, Declare Auto
 * resolves to the ANSI entry points (...A) with UTF-8 strings, and the last Win32 error is errno,
 * which Mono saves after each call for Marshal.GetLastWin32Error.
 *
 * The calibrator (vendor 04B4h, product 0811h) answers each output report it is sent: "@" with the
 * input report "$O#", and "$CR1H#" with a data packet holding the next reading from the text file
 * named by CALUTILITY_READINGS: one reading a line, "isotope activity units", for example
 * "Tc99m 123.45 4", taken in turn and starting over at the end. Without the variable no calibrator
 * is attached, and the enumeration finds none.
 *
 * Build: make -C stubs (stubs/Makefile).
 */

#include <errno.h>
#include <pthread.h>
#include <stddef.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <time.h>

#define READINGS_VARIABLE "CALUTILITY_READINGS"

typedef uint32_t DWORD;
typedef int32_t BOOL;
typedef unsigned char BOOLEAN;
typedef int32_t HANDLE;     /* kernel handles, declared As Integer */

typedef struct { uint32_t Data1; uint16_t Data2, Data3; uint8_t Data4[8]; } GUID;

typedef struct {
    uintptr_t Internal, InternalHigh;
    DWORD Offset, OffsetHigh;
    intptr_t hEvent;
} OVERLAPPED;

typedef struct { uint32_t Size; uint16_t VendorID, ProductID, VersionNumber; } HIDD_ATTRIBUTES;

typedef struct {
    uint16_t Usage, UsagePage, InputReportByteLength, OutputReportByteLength,
        FeatureReportByteLength, Reserved[17], NumberLinkCollectionNodes, NumberInputButtonCaps,
        NumberInputValueCaps, NumberInputDataIndices, NumberOutputButtonCaps,
        NumberOutputValueCaps, NumberOutputDataIndices, NumberFeatureButtonCaps,
        NumberFeatureValueCaps, NumberFeatureDataIndices;
} HIDP_CAPS;

typedef struct { DWORD cbSize; GUID InterfaceClassGuid; DWORD Flags; uintptr_t Reserved; } SP_DEVICE_INTERFACE_DATA;
typedef struct { DWORD cbSize; char DevicePath[1]; } SP_DEVICE_INTERFACE_DETAIL_DATA_A;
typedef struct { DWORD dbcc_size, dbcc_devicetype, dbcc_reserved; GUID dbcc_classguid; char dbcc_name[1]; } DEV_BROADCAST_DEVICEINTERFACE_A;

#define ERROR_SUCCESS 0
#define ERROR_FILE_NOT_FOUND 2
#define ERROR_ACCESS_DENIED 5
#define ERROR_INVALID_HANDLE 6
#define ERROR_NOT_ENOUGH_MEMORY 8
#define ERROR_INVALID_PARAMETER 87
#define ERROR_INSUFFICIENT_BUFFER 122
#define ERROR_NO_MORE_ITEMS 259
#define ERROR_MR_MID_NOT_FOUND 317
#define ERROR_OPERATION_ABORTED 995
#define ERROR_IO_INCOMPLETE 996
#define ERROR_IO_PENDING 997
#define ERROR_INVALID_USER_BUFFER 1784

#define GENERIC_READ 0x80000000u
#define GENERIC_WRITE 0x40000000u
#define FILE_FLAG_OVERLAPPED 0x40000000u
#define INVALID_HANDLE_VALUE (-1)
#define INFINITE 0xFFFFFFFFu
#define WAIT_OBJECT_0 0u
#define WAIT_TIMEOUT 0x102u
#define WAIT_FAILED 0xFFFFFFFFu
#define STATUS_SUCCESS 0u
#define STATUS_PENDING 0x103u
#define STATUS_CANCELLED 0xC0000120u
#define FORMAT_MESSAGE_FROM_SYSTEM 0x1000u
#define DIGCF_DEVICEINTERFACE 0x10u
#define DBT_DEVTYP_DEVICEINTERFACE 5u
#define HIDP_STATUS_SUCCESS 0x00110000
#define HIDP_STATUS_INVALID_PREPARSED_DATA ((int32_t)0xC0110001u)

/* The device: one HID interface, its reports sized for the commands and replies. */
#define INPUT_REPORT_LENGTH 33      /* report id, '$', length byte, up to 29 data bytes, checksum */
#define OUTPUT_REPORT_LENGTH 9      /* report id and a command of up to 6 characters, zero-padded */
#define INPUT_BUFFERS 32            /* input reports kept for each handle, as the HID driver keeps */
#define DATA_COUNT 18               /* data bytes in the "$CR1H#" reply */

static const GUID hid_guid = { 0x4D1E55B2, 0xF16F, 0x11CF, { 0x88, 0xCB, 0x00, 0x11, 0x11, 0x00, 0x00, 0x30 } };
static const char device_path[] = "\\\\?\\hid#vid_04b4&pid_0811#7&1c2d3e4f&0&0000#{4d1e55b2-f16f-11cf-88cb-001111000030}";

/* Kernel objects: the device's file handles and events. Handle values are (index + 1) * 4. */
enum { FREE, DEVICE, EVENT };
#define MAX_OBJECTS 64
#define MAX_PENDING 4

typedef struct { OVERLAPPED *ov; unsigned char *buffer; pthread_t thread; } pending_read;

typedef struct {
    int kind;
    DWORD access, flags;                                        /* DEVICE */
    unsigned char reports[INPUT_BUFFERS][INPUT_REPORT_LENGTH];  /* DEVICE: queued input reports */
    int first, count;
    pending_read pending[MAX_PENDING];                          /* DEVICE: reads waiting, oldest first */
    int npending;
    int manual, signaled;                                       /* EVENT */
} object;

static object objects[MAX_OBJECTS];
static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static pthread_cond_t changed = PTHREAD_COND_INITIALIZER;      /* broadcast when an event is set */

/* The readings the calibrator gives, loaded from the readings file at the first "$CR1H#" after
   the variable names it. */
typedef struct { char isotope[9], activity[7], units; } reading;
#define MAX_READINGS 256
static reading readings[MAX_READINGS];
static int nreadings = -1, next_reading;

static int attached(void)
{
    const char *file = getenv(READINGS_VARIABLE);
    return file != NULL && *file != '\0';
}

static object *lookup(HANDLE handle, int kind)
{
    int index = handle / 4 - 1;
    if (handle <= 0 || handle % 4 != 0 || index >= MAX_OBJECTS || objects[index].kind == FREE)
        return NULL;
    return (kind == FREE || objects[index].kind == kind) ? &objects[index] : NULL;
}

static HANDLE new_object(int kind)
{
    for (int i = 0; i < MAX_OBJECTS; i++)
        if (objects[i].kind == FREE) {
            memset(&objects[i], 0, sizeof objects[i]);
            objects[i].kind = kind;
            return (i + 1) * 4;
        }
    return 0;
}

static void set_event(intptr_t handle, int signaled)
{
    object *e = (handle > 0 && handle <= MAX_OBJECTS * 4) ? lookup((HANDLE)handle, EVENT) : NULL;
    if (e) {
        e->signaled = signaled;
        if (signaled) pthread_cond_broadcast(&changed);
    }
}

/* Ends a pending read: the report (if any) into its buffer, then the status, then the event. */
static void complete(pending_read *p, DWORD status, const unsigned char *report)
{
    if (report) memcpy(p->buffer, report, INPUT_REPORT_LENGTH);
    p->ov->InternalHigh = report ? INPUT_REPORT_LENGTH : 0;
    p->ov->Internal = status;
    set_event(p->ov->hEvent, 1);
    pthread_cond_broadcast(&changed);
}

/* Cancels the pending reads of a handle, those of one thread or (all != 0) every one. */
static void cancel_reads(object *o, int all)
{
    int kept = 0;
    for (int i = 0; i < o->npending; i++)
        if (all || pthread_equal(o->pending[i].thread, pthread_self()))
            complete(&o->pending[i], STATUS_CANCELLED, NULL);
        else
            o->pending[kept++] = o->pending[i];
    o->npending = kept;
}

/* An input report from the device: to the oldest pending read of each handle open for reading,
   or into its queue, where the oldest report is dropped when the queue is full. */
static void deliver(const unsigned char *report)
{
    for (int i = 0; i < MAX_OBJECTS; i++) {
        object *o = &objects[i];
        if (o->kind != DEVICE || !(o->access & GENERIC_READ)) continue;
        if (o->npending > 0) {
            complete(&o->pending[0], STATUS_SUCCESS, report);
            memmove(&o->pending[0], &o->pending[1], --o->npending * sizeof o->pending[0]);
        } else {
            if (o->count == INPUT_BUFFERS) { o->first = (o->first + 1) % INPUT_BUFFERS; o->count--; }
            memcpy(o->reports[(o->first + o->count++) % INPUT_BUFFERS], report, INPUT_REPORT_LENGTH);
        }
    }
}

static char readings_file[4096];                /* the file the readings were loaded from */

static void load_readings(void)
{
    char line[256], isotope[64], activity[64], units[64];
    FILE *file = fopen(getenv(READINGS_VARIABLE), "r");
    snprintf(readings_file, sizeof readings_file, "%s", getenv(READINGS_VARIABLE));
    nreadings = next_reading = 0;
    while (file && nreadings < MAX_READINGS && fgets(line, sizeof line, file))
        if (sscanf(line, "%63s %63s %63s", isotope, activity, units) == 3 && strlen(isotope) <= 8
            && strlen(activity) <= 6 && units[0] >= '0' && units[0] <= '8' && units[1] == '\0') {
            reading *r = &readings[nreadings++];
            snprintf(r->isotope, sizeof r->isotope, "%-8s", isotope);
            snprintf(r->activity, sizeof r->activity, "%6s", activity);
            r->units = units[0];
        }
    if (file) fclose(file);
}

/* The calibrator: answers one command, the text of an output report after its report id. */
static void calibrator_command(const char *command)
{
    unsigned char report[INPUT_REPORT_LENGTH] = { 0 };     /* byte 0 is report id 0 */

    if (strcmp(command, "@") == 0) {
        memcpy(report + 1, "$O#", 3);
    } else if (strcmp(command, "$CR1H#") == 0) {
        char data[DATA_COUNT + 1];
        int checksum = 'A' + DATA_COUNT;
        if (!attached()) return;                    /* unplugged: no reply */
        if (nreadings < 0 || strcmp(readings_file, getenv(READINGS_VARIABLE)) != 0) load_readings();
        if (nreadings == 0) return;
        reading *r = &readings[next_reading];
        next_reading = (next_reading + 1) % nreadings;
        /* data: 0-1 "CR" and 2 the calibrator, echoed from the command, 3-10 the isotope,
           11-16 the activity, 17 the units code */
        snprintf(data, sizeof data, "%.3s%s%s%c", command + 1, r->isotope, r->activity, r->units);
        report[1] = '$';
        report[2] = 'A' + DATA_COUNT;
        for (int i = 0; i < DATA_COUNT; i++) {
            report[3 + i] = data[i];
            checksum += (unsigned char)data[i];
        }
        /* the length byte plus the data bytes, mod 256, folded into 38..126 */
        checksum %= 256;
        while (checksum > 126) checksum -= 126;
        while (checksum < 38) checksum += 38;
        report[3 + DATA_COUNT] = checksum;
    } else {
        return;
    }
    deliver(report);
}

/* ---- kernel32.dll ---- */

HANDLE CreateFileA(const char *name, DWORD access, DWORD share, void *security, DWORD disposition, DWORD flags, HANDLE template_file)
{
    HANDLE handle = INVALID_HANDLE_VALUE;
    DWORD error = ERROR_FILE_NOT_FOUND;
    pthread_mutex_lock(&lock);
    if (attached() && name != NULL && strcasecmp(name, device_path) == 0) {
        handle = new_object(DEVICE);
        if (handle == 0) {
            handle = INVALID_HANDLE_VALUE;
            error = ERROR_NOT_ENOUGH_MEMORY;
        } else {
            lookup(handle, DEVICE)->access = access;
            lookup(handle, DEVICE)->flags = flags;
            error = ERROR_SUCCESS;
        }
    }
    pthread_mutex_unlock(&lock);
    errno = error;
    return handle;
}

BOOL CloseHandle(HANDLE handle)
{
    pthread_mutex_lock(&lock);
    object *o = lookup(handle, FREE);
    if (o) {
        if (o->kind == DEVICE) cancel_reads(o, 1);
        o->kind = FREE;
    }
    pthread_mutex_unlock(&lock);
    errno = o ? ERROR_SUCCESS : ERROR_INVALID_HANDLE;
    return o != NULL;
}

/* A write goes to the calibrator, whose reply is queued before the write returns. */
BOOL WriteFile(HANDLE file, const unsigned char *buffer, DWORD length, DWORD *written, OVERLAPPED *ov)
{
    DWORD error = ERROR_SUCCESS;
    char command[OUTPUT_REPORT_LENGTH];
    pthread_mutex_lock(&lock);
    object *o = lookup(file, DEVICE);
    if (written) *written = 0;
    if (!o) error = ERROR_INVALID_HANDLE;
    else if (!(o->access & GENERIC_WRITE)) error = ERROR_ACCESS_DENIED;
    else if (ov != NULL || (o->flags & FILE_FLAG_OVERLAPPED)) error = ERROR_INVALID_PARAMETER;  /* the program writes without overlap only */
    else if (buffer == NULL || length != OUTPUT_REPORT_LENGTH || buffer[0] != 0) error = ERROR_INVALID_USER_BUFFER;
    else {
        memcpy(command, buffer + 1, OUTPUT_REPORT_LENGTH - 1);
        command[OUTPUT_REPORT_LENGTH - 1] = '\0';
        calibrator_command(command);
        if (written) *written = length;
    }
    pthread_mutex_unlock(&lock);
    errno = error;
    return error == ERROR_SUCCESS;
}

/* An overlapped read: completes at once from the handle's queue, or is left pending. */
BOOL ReadFile(HANDLE file, unsigned char *buffer, DWORD length, DWORD *read, OVERLAPPED *ov)
{
    DWORD error = ERROR_SUCCESS;
    pthread_mutex_lock(&lock);
    object *o = lookup(file, DEVICE);
    if (!o) error = ERROR_INVALID_HANDLE;
    else if (!(o->access & GENERIC_READ)) error = ERROR_ACCESS_DENIED;
    else if (ov == NULL || !(o->flags & FILE_FLAG_OVERLAPPED)) error = ERROR_INVALID_PARAMETER;  /* the program reads with overlap only */
    else if (buffer == NULL || length < INPUT_REPORT_LENGTH) error = ERROR_INVALID_USER_BUFFER;
    else if (o->count == 0 && o->npending == MAX_PENDING) error = ERROR_NOT_ENOUGH_MEMORY;
    else {
        pending_read p = { ov, buffer, pthread_self() };
        ov->Internal = STATUS_PENDING;
        ov->InternalHigh = 0;
        set_event(ov->hEvent, 0);
        if (o->count > 0) {
            complete(&p, STATUS_SUCCESS, o->reports[o->first]);
            o->first = (o->first + 1) % INPUT_BUFFERS;
            o->count--;
            if (read) *read = INPUT_REPORT_LENGTH;
        } else {
            o->pending[o->npending++] = p;
            error = ERROR_IO_PENDING;
        }
    }
    pthread_mutex_unlock(&lock);
    errno = error;
    return error == ERROR_SUCCESS;
}

HANDLE CreateEventA(void *attributes, BOOL manual_reset, BOOL initial_state, const char *name)
{
    pthread_mutex_lock(&lock);
    HANDLE handle = new_object(EVENT);
    if (handle) {
        lookup(handle, EVENT)->manual = manual_reset;
        lookup(handle, EVENT)->signaled = initial_state;
    }
    pthread_mutex_unlock(&lock);
    errno = handle ? ERROR_SUCCESS : ERROR_NOT_ENOUGH_MEMORY;
    return handle;
}

DWORD WaitForSingleObject(HANDLE handle, DWORD milliseconds)
{
    struct timespec until;
    DWORD result = WAIT_FAILED;
    clock_gettime(CLOCK_REALTIME, &until);
    until.tv_sec += milliseconds / 1000;
    until.tv_nsec += (long)(milliseconds % 1000) * 1000000;
    if (until.tv_nsec >= 1000000000) { until.tv_sec++; until.tv_nsec -= 1000000000; }

    pthread_mutex_lock(&lock);
    object *e = lookup(handle, EVENT);
    if (e) {
        int timed_out = 0;
        while (!e->signaled && !timed_out)
            if (milliseconds == INFINITE) pthread_cond_wait(&changed, &lock);
            else timed_out = pthread_cond_timedwait(&changed, &lock, &until) == ETIMEDOUT;
        result = e->signaled ? WAIT_OBJECT_0 : WAIT_TIMEOUT;
        if (e->signaled && !e->manual) e->signaled = 0;
    }
    pthread_mutex_unlock(&lock);
    errno = e ? ERROR_SUCCESS : ERROR_INVALID_HANDLE;
    return result;
}

/* Cancels the calling thread's pending reads on the handle; they end as aborted. */
BOOL CancelIo(HANDLE file)
{
    pthread_mutex_lock(&lock);
    object *o = lookup(file, DEVICE);
    if (o) cancel_reads(o, 0);
    pthread_mutex_unlock(&lock);
    errno = o ? ERROR_SUCCESS : ERROR_INVALID_HANDLE;
    return o != NULL;
}

BOOL GetOverlappedResult(HANDLE file, OVERLAPPED *ov, DWORD *transferred, BOOL wait)
{
    DWORD error = ERROR_SUCCESS;
    pthread_mutex_lock(&lock);
    if (!lookup(file, DEVICE)) error = ERROR_INVALID_HANDLE;
    else if (ov == NULL) error = ERROR_INVALID_PARAMETER;
    else {
        while (wait && ov->Internal == STATUS_PENDING) pthread_cond_wait(&changed, &lock);
        if (ov->Internal == STATUS_PENDING) error = ERROR_IO_INCOMPLETE;
        else if (ov->Internal == STATUS_CANCELLED) error = ERROR_OPERATION_ABORTED;
        if (transferred) *transferred = (DWORD)ov->InternalHigh;
    }
    pthread_mutex_unlock(&lock);
    errno = error;
    return error == ERROR_SUCCESS;
}

DWORD FormatMessageA(DWORD flags, const void *source, DWORD message_id, DWORD language_id, char *buffer, DWORD size, int32_t arguments)
{
    static const struct { DWORD code; const char *text; } messages[] = {
        { ERROR_SUCCESS, "The operation completed successfully." },
        { ERROR_FILE_NOT_FOUND, "The system cannot find the file specified." },
        { ERROR_ACCESS_DENIED, "Access is denied." },
        { ERROR_INVALID_HANDLE, "The handle is invalid." },
        { ERROR_NOT_ENOUGH_MEMORY, "Not enough memory resources are available to process this command." },
        { ERROR_INVALID_PARAMETER, "The parameter is incorrect." },
        { ERROR_INSUFFICIENT_BUFFER, "The data area passed to a system call is too small." },
        { ERROR_NO_MORE_ITEMS, "No more data is available." },
        { ERROR_OPERATION_ABORTED, "The I/O operation has been aborted because of either a thread exit or an application request." },
        { ERROR_IO_INCOMPLETE, "Overlapped I/O event is not in a signaled state." },
        { ERROR_IO_PENDING, "Overlapped I/O operation is in progress." },
        { ERROR_INVALID_USER_BUFFER, "The supplied user buffer is not valid for the requested operation." },
    };
    DWORD error = ERROR_MR_MID_NOT_FOUND, length = 0;
    if (!(flags & FORMAT_MESSAGE_FROM_SYSTEM) || buffer == NULL) error = ERROR_INVALID_PARAMETER;
    else
        for (size_t i = 0; i < sizeof messages / sizeof messages[0]; i++)
            if (messages[i].code == message_id) {
                length = strlen(messages[i].text) + 2;
                if (length + 1 > size) { length = 0; error = ERROR_INSUFFICIENT_BUFFER; }
                else { snprintf(buffer, size, "%s\r\n", messages[i].text); error = ERROR_SUCCESS; }
                break;
            }
    errno = error;
    return length;
}

/* ---- hid.dll ---- */

typedef struct { char magic[8]; HIDP_CAPS caps; } preparsed_data;

void HidD_GetHidGuid(GUID *guid)
{
    *guid = hid_guid;
    errno = ERROR_SUCCESS;
}

BOOLEAN HidD_GetAttributes(HANDLE device, HIDD_ATTRIBUTES *attributes)
{
    pthread_mutex_lock(&lock);
    object *o = lookup(device, DEVICE);
    pthread_mutex_unlock(&lock);
    if (o) {
        attributes->VendorID = 0x04B4;
        attributes->ProductID = 0x0811;
        attributes->VersionNumber = 0x0100;
    }
    errno = o ? ERROR_SUCCESS : ERROR_INVALID_HANDLE;
    return o != NULL;
}

BOOLEAN HidD_GetPreparsedData(HANDLE device, preparsed_data **data)
{
    pthread_mutex_lock(&lock);
    object *o = lookup(device, DEVICE);
    pthread_mutex_unlock(&lock);
    *data = o ? calloc(1, sizeof **data) : NULL;
    if (*data) {
        memcpy((*data)->magic, "HidP KDR", 8);
        (*data)->caps.Usage = 0x01;
        (*data)->caps.UsagePage = 0xFF00;                   /* vendor-defined */
        (*data)->caps.InputReportByteLength = INPUT_REPORT_LENGTH;
        (*data)->caps.OutputReportByteLength = OUTPUT_REPORT_LENGTH;
        (*data)->caps.NumberLinkCollectionNodes = 1;
        (*data)->caps.NumberInputValueCaps = 1;
        (*data)->caps.NumberInputDataIndices = 1;
        (*data)->caps.NumberOutputValueCaps = 1;
        (*data)->caps.NumberOutputDataIndices = 1;
    }
    errno = !o ? ERROR_INVALID_HANDLE : *data ? ERROR_SUCCESS : ERROR_NOT_ENOUGH_MEMORY;
    return *data != NULL;
}

int32_t HidP_GetCaps(const preparsed_data *data, HIDP_CAPS *caps)
{
    errno = ERROR_SUCCESS;
    if (data == NULL || memcmp(data->magic, "HidP KDR", 8) != 0) return HIDP_STATUS_INVALID_PREPARSED_DATA;
    *caps = data->caps;
    return HIDP_STATUS_SUCCESS;
}

BOOLEAN HidD_FreePreparsedData(preparsed_data *data)
{
    int valid = data != NULL && memcmp(data->magic, "HidP KDR", 8) == 0;
    if (valid) {
        memset(data->magic, 0, 8);
        free(data);
    }
    errno = valid ? ERROR_SUCCESS : ERROR_INVALID_PARAMETER;
    return valid;
}

BOOLEAN HidD_GetNumInputBuffers(HANDLE device, DWORD *count)
{
    pthread_mutex_lock(&lock);
    object *o = lookup(device, DEVICE);
    pthread_mutex_unlock(&lock);
    if (o) *count = INPUT_BUFFERS;
    errno = o ? ERROR_SUCCESS : ERROR_INVALID_HANDLE;
    return o != NULL;
}

BOOLEAN HidD_FlushQueue(HANDLE device)
{
    pthread_mutex_lock(&lock);
    object *o = lookup(device, DEVICE);
    if (o) o->first = o->count = 0;
    pthread_mutex_unlock(&lock);
    errno = o ? ERROR_SUCCESS : ERROR_INVALID_HANDLE;
    return o != NULL;
}

/* ---- setupapi.dll ---- */

/* A device information set: the interfaces present of the class asked for. */
typedef struct { char magic[4]; int count; } device_info_set;

device_info_set *SetupDiGetClassDevsA(const GUID *class_guid, const char *enumerator, void *parent, DWORD flags)
{
    device_info_set *set = malloc(sizeof *set);
    if (set == NULL) {
        errno = ERROR_NOT_ENOUGH_MEMORY;
        return (device_info_set *)(intptr_t)INVALID_HANDLE_VALUE;
    }
    memcpy(set->magic, "DIS", 4);
    set->count = attached() && (flags & DIGCF_DEVICEINTERFACE) && class_guid != NULL
        && memcmp(class_guid, &hid_guid, sizeof hid_guid) == 0;
    errno = ERROR_SUCCESS;
    return set;
}

BOOL SetupDiEnumDeviceInterfaces(device_info_set *set, void *device_info, const GUID *class_guid, DWORD index, SP_DEVICE_INTERFACE_DATA *data)
{
    DWORD error = ERROR_SUCCESS;
    if (set == NULL || memcmp(set->magic, "DIS", 4) != 0) error = ERROR_INVALID_HANDLE;
    else if (data == NULL || data->cbSize != sizeof *data) error = ERROR_INVALID_USER_BUFFER;
    else if (class_guid == NULL || memcmp(class_guid, &hid_guid, sizeof hid_guid) != 0 || index >= (DWORD)set->count) error = ERROR_NO_MORE_ITEMS;
    else {
        data->InterfaceClassGuid = hid_guid;
        data->Flags = 1;                                    /* SPINT_ACTIVE */
        data->Reserved = index + 1;
    }
    errno = error;
    return error == ERROR_SUCCESS;
}

BOOL SetupDiGetDeviceInterfaceDetailA(device_info_set *set, const SP_DEVICE_INTERFACE_DATA *data, SP_DEVICE_INTERFACE_DETAIL_DATA_A *detail, DWORD size, DWORD *required, void *device_info)
{
    DWORD error = ERROR_SUCCESS;
    DWORD needed = offsetof(SP_DEVICE_INTERFACE_DETAIL_DATA_A, DevicePath) + sizeof device_path;
    if (set == NULL || memcmp(set->magic, "DIS", 4) != 0) error = ERROR_INVALID_HANDLE;
    else if (data == NULL || data->Reserved != 1) error = ERROR_INVALID_PARAMETER;
    else if (detail == NULL ? size != 0 : detail->cbSize != sizeof *detail) error = ERROR_INVALID_USER_BUFFER;
    else {
        if (required) *required = needed;
        if (size < needed) error = ERROR_INSUFFICIENT_BUFFER;
        else memcpy(detail->DevicePath, device_path, sizeof device_path);
    }
    errno = error;
    return error == ERROR_SUCCESS;
}

BOOL SetupDiDestroyDeviceInfoList(device_info_set *set)
{
    int valid = set != NULL && memcmp(set->magic, "DIS", 4) == 0;
    if (valid) {
        memset(set->magic, 0, 4);
        free(set);
    }
    errno = valid ? ERROR_SUCCESS : ERROR_INVALID_HANDLE;
    return valid;
}

/* ---- user32.dll ---- */

/* Registers a window for the arrival and removal messages of an interface class. The calibrator
   stays attached while the program runs, so no WM_DEVICECHANGE is ever sent. */
void *RegisterDeviceNotificationA(void *recipient, const DEV_BROADCAST_DEVICEINTERFACE_A *filter, DWORD flags)
{
    static uintptr_t registrations;
    void *notification = NULL;
    if (recipient != NULL && filter != NULL && flags == 0 /* DEVICE_NOTIFY_WINDOW_HANDLE */
        && filter->dbcc_size >= offsetof(DEV_BROADCAST_DEVICEINTERFACE_A, dbcc_name)
        && filter->dbcc_devicetype == DBT_DEVTYP_DEVICEINTERFACE) {
        pthread_mutex_lock(&lock);
        notification = (void *)(0x1000 + ++registrations);
        pthread_mutex_unlock(&lock);
    }
    errno = notification ? ERROR_SUCCESS : ERROR_INVALID_PARAMETER;
    return notification;
}
