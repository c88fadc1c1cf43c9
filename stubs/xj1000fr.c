/*
 * Stand-in for the Windows calls the program imports from kernel32, hid.dll, setupapi.dll and
 * user32.dll, and for the XJ-1000FR unit behind them. Mono loads this library in their place
 * through the <dllmap> entries of src/App.config. It holds the unit's state and answers each
 * report the program writes with the reports the program counts for it.
 * Settings: XJ1000FR_PANEL (a file of changes made on the unit, one a line, taken at each link
 * poll), XJ1000FR_UNPLUGGED (set: no interface is found), XJ1000FR_LOG (reports appended, in hex).
 */
#include <pthread.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>
#include <unistd.h>

#define REPORT 9
#define QMAX 1024
#define STATUS_OK 0x00110000
static const char PATH[] = "\\\\?\\hid#vid_ffff&pid_1000#xj1000fr";

static pthread_mutex_t mu = PTHREAD_MUTEX_INITIALIZER;
static pthread_cond_t arrived = PTHREAD_COND_INITIALIZER;
static unsigned char queue[QMAX][REPORT];
static int qhead, qcount;
/* What the unit pushes after a front-panel change waits here for the link polls. */
static unsigned char outbox[QMAX][REPORT], lead = 0x24;
static int ohead, ocount, pushing;
static struct { unsigned char *buf; int len, got; intptr_t file; } reads[64];
static intptr_t next_handle = 0x5A0000, next_event;

/* The unit: bank 4 is what is live (columns 0-13 settings in Udata order, 14-44 user gains),
   banks 0-3 the memories. */
static unsigned char bank[5][45], mute, write_bank;
#define live bank[4]
static const unsigned char cks[2] = {0x5A, 0x07}, fuse[3] = {0xFF, 0xD9, 0x07};
static const unsigned char preset[5][31] = {
    {10, 10, 10, 10, 10, 10, 10, 10, 10, 10, 10, 10, 10, 10, 10, 10, 10, 10, 10, 10, 10, 10, 10, 10, 10, 10, 10, 10, 10, 10, 10},
    {10, 10, 10, 10, 10, 10, 10, 10, 10, 10, 10, 10, 10, 10, 10, 10, 10, 10, 10, 10, 10, 11, 12, 13, 13, 13, 13, 13, 13, 13, 10},
    {11, 12, 12, 13, 14, 15, 14, 13, 12, 11, 10, 10, 10, 9, 9, 8, 8, 9, 10, 10, 10, 11, 11, 12, 13, 13, 13, 14, 15, 15, 14},
    {13, 13, 13, 13, 14, 15, 14, 13, 11, 10, 10, 10, 10, 10, 10, 10, 10, 10, 10, 11, 11, 12, 13, 13, 13, 14, 14, 13, 13, 12, 13},
    {10, 11, 12, 12, 13, 12, 12, 11, 11, 10, 10, 10, 11, 12, 12, 9, 8, 10, 10, 10, 10, 11, 12, 11, 11, 12, 13, 13, 13, 13, 12}};

__attribute__((constructor)) static void power_on(void)
{
    static const unsigned char settings[14] = {70, 70, 1, 5, 1, 30, 3, 0, 0, 0, 0, 0, 0, 0};
    memcpy(live, settings, 14);
    memset(live + 14, 10, 31);
    for (int b = 0; b < 4; b++) memcpy(bank[b], live, 45);
}

static void log_report(const char *what, const unsigned char *r)
{
    const char *name = getenv("XJ1000FR_LOG");
    FILE *f = name && *name ? fopen(name, "a") : NULL;
    if (!f) return;
    fprintf(f, "%s", what);
    for (int i = 0; i < REPORT; i++) fprintf(f, " %02X", r[i]);
    fprintf(f, "\n");
    fclose(f);
}

/* Queues one input report: report ID 0, then n bytes, zero-padded to 8. */
static void put(const unsigned char *bytes, int n)
{
    unsigned char *r = pushing ? outbox[(ohead + ocount++) % QMAX] : queue[(qhead + qcount++) % QMAX];
    memset(r, 0, REPORT);
    memcpy(r + 1, bytes, n > 8 ? 8 : n);
    if (pushing) return;
    log_report("send", r);
    pthread_cond_broadcast(&arrived);
}
#define PUT(...) do { const unsigned char b_[] = {__VA_ARGS__}; put(b_, sizeof b_); } while (0)

/* The EQ band range follows the filters as Set_EQ_Freq_Index works it out. */
static int freq_index(int freq)
{
    static const int bands[31] = {20, 25, 31, 40, 50, 63, 80, 100, 125, 160, 200, 250, 315, 400, 500, 630,
                                  800, 1000, 1250, 1600, 2000, 2500, 3150, 4000, 5000, 6300, 8000, 10000, 12500, 16000, 20000};
    int n = 0;
    for (int i = 0; i < 31; i++) n += freq >= bands[i];
    return n;
}

static int filter_freq(int position)
{
    static const int table[60] = {132, 140, 150, 160, 170, 180, 190, 200, 212, 223, 236, 250, 265, 280, 297, 315, 334, 354, 375, 400,
                                  420, 445, 472, 500, 530, 561, 595, 630, 667, 707, 750, 800, 841, 891, 944, 1000, 1060, 1120, 1190, 1250,
                                  1330, 1410, 1500, 1600, 1680, 1780, 1890, 2000, 2120, 2230, 2360, 2500, 2650, 2800, 2970, 3150, 3340, 3540, 3750, 4000};
    return position < 76 ? position + 50 : table[position - 76];
}

static void send_range(void)
{
    int tail = live[4] == 1 ? freq_index(filter_freq(live[5])) - 2 : 29;
    int head = live[4] == 2 ? freq_index(filter_freq(live[5])) : freq_index(live[2] ? live[3] + 15 : 0);
    PUT(lead, 0x4A, head, tail);
}

/* The gains of the EQ mode: the user's for mode 5, else the preset's. */
static void send_gains(void)
{
    const unsigned char *g = live[8] == 5 ? live + 14 : preset[live[8] % 5];
    PUT(lead, 0x13, live[8], 31, g[0], g[1], g[2], g[3]);
    for (int i = 4; i < 31; i += 8) put(g + i, 31 - i < 8 ? 31 - i : 8);
}

static void send_state(int with_poll)
{
    PUT(0x24, 0x10, 2);
    PUT(0x24, 0x11, 1);
    PUT(0x24, 0x15, cks[0], cks[1]);
    PUT(0x24, 0x16, fuse[0], fuse[1], fuse[2]);
    PUT(0x24, 0x12, 14, live[0], live[1], live[2], live[3], live[4]);
    put(live + 5, 8);
    put(live + 13, 1);
    send_gains();
    send_range();
    PUT(0x26, 0x12);
    PUT(0x24, 0x34, mute);
    if (with_poll) PUT(0x24, 0x1C);
}

/* A change of setting, from the host (command, data) or from the front panel. */
static void apply(const unsigned char *c, int n)
{
    switch (c[0]) {
    case 0x30: live[0] = c[1]; live[1] = c[2]; mute = 0; break;
    case 0x34: mute = c[1]; break;
    case 0x40: live[2] = c[1]; live[3] = c[2]; break;
    case 0x41: live[4] = c[1]; live[5] = c[2]; if (n > 3) live[6] = c[3]; break;
    case 0x42: live[6] = c[1]; break;
    case 0x43: live[7] = c[1]; break;
    case 0x45: live[9] = c[1]; break;
    case 0x48: live[8] = c[1]; break;
    case 0x49: if (c[1] < 31) live[14 + c[1]] = c[2]; break;
    }
}

/* Applies a change (c[0] the lead, then the command and its data) and sends what it gets: an EQ
   mode's gains first, then the change itself, then after a filter or an EQ mode the band range. */
static void answer(unsigned char *c, int n)
{
    apply(c + 1, n);
    lead = c[0];
    if (c[1] == 0x48) send_gains();
    put(c, n + 1);
    if (c[1] == 0x48 || (c[1] >= 0x40 && c[1] <= 0x42)) send_range();
    lead = 0x24;
}

/* Takes the first line of the front-panel file, if any, and leaves the rest. */
static int panel_change(unsigned char *c)
{
    const char *name = getenv("XJ1000FR_PANEL");
    FILE *f = name && *name ? fopen(name, "r") : NULL;
    char line[256], rest[8192] = "";
    int n = 0;
    if (!f) return 0;
    while (n == 0 && fgets(line, sizeof line, f))
        for (char *p = line, *end; n < 7; p = end) {
            long v = strtol(p, &end, 16);
            if (end == p) break;
            c[n++] = (unsigned char)v;
        }
    size_t len = fread(rest, 1, sizeof rest - 1, f);
    fclose(f);
    if ((f = fopen(name, "w"))) { fwrite(rest, 1, len, f); fclose(f); }
    return n;
}

static void command(const unsigned char *r)
{
    unsigned char cmd = r[3], d1 = r[4], d2 = r[5], c[9] = {0x24, cmd, d1, d2};
    int n;
    switch (cmd) {
    case 0x12: send_state(1); break;
    case 0x1C:
        /* A change made on the unit: what the same command gets, with lead 26, goes to the outbox. */
        if ((n = panel_change(c + 1)) > 0) { c[0] = 0x26; pushing = 1; answer(c, n); pushing = 0; }
        if (ocount > 0) { put(outbox[ohead] + 1, 8); ohead = (ohead + 1) % QMAX; ocount--; }
        else PUT(0x24, 0x1C);
        break;
    case 0x30: case 0x34: case 0x40: case 0x41: case 0x42: case 0x43: case 0x49: answer(c, 3); break;
    case 0x45: apply(c + 1, 2); PUT(0x24, 0x45, d1, d1); break;
    case 0x47:
        if (d1 == 0 && d2 < 4) { memcpy(bank[d2], live, 45); PUT(0x24, 0x47, 0, d2); }
        else if (d1 == 1 && d2 < 4) { memcpy(live, bank[d2], 45); send_state(1); }
        else if (d1 == 4) {
            for (int b = 0; b < 5; b++) {
                PUT(0x24, 0x47, 4, b);
                for (int i = 0; i < 45; i += 8) put(bank[b] + i, 45 - i < 8 ? 45 - i : 8);
            }
            PUT(0x24, 0x47, 5);
        }
        else if (d1 == 6 && d2 < 5) write_bank = d2;
        else if (d1 == 7) for (int i = 0; i < 4 && r[2] + i < 45; i++) bank[write_bank][r[2] + i] = r[5 + i];
        else if (d1 == 8) send_state(0);
        break;
    case 0x48: answer(c, 2); break;
    }
}

/* ---- kernel32 ---- */
void Sleep(uint32_t ms) { usleep((useconds_t)ms * 1000); }

intptr_t CreateFile(const char *name, uint32_t access, int share, void *security, int disposition, int flags, int template_file)
{
    if (!name || strcmp(name, PATH) != 0) return -1;
    pthread_mutex_lock(&mu);
    intptr_t h = ++next_handle;
    pthread_mutex_unlock(&mu);
    return h;
}

int WriteFile(intptr_t file, const unsigned char *buf, int n, int *written, void *overlapped)
{
    pthread_mutex_lock(&mu);
    unsigned char r[REPORT] = {0};
    memcpy(r, buf, n < REPORT ? n : REPORT);
    log_report("get ", r);
    if (r[1] == 0x23) command(r);
    *written = n;
    pthread_mutex_unlock(&mu);
    return 1;
}

static int take(unsigned char *buf, int len)
{
    int n = len < REPORT ? len : REPORT;
    memcpy(buf, queue[qhead], n);
    qhead = (qhead + 1) % QMAX;
    qcount--;
    return n;
}

/* The read's OVERLAPPED names its event (hEvent, after two pointers and two DWORDs). */
static int slot_of(void *overlapped) { return (int)(((intptr_t *)overlapped)[3] % 64); }

int ReadFile(intptr_t file, unsigned char *buf, int len, int *read, void *overlapped)
{
    pthread_mutex_lock(&mu);
    int done = qcount > 0;
    if (done) *read = take(buf, len);
    else {
        int s = slot_of(overlapped);
        reads[s].buf = buf; reads[s].len = len; reads[s].got = 0; reads[s].file = file;
    }
    pthread_mutex_unlock(&mu);
    return done;
}

void *CreateEvent(void *security, int manual_reset, int initial_state, const char *name)
{
    pthread_mutex_lock(&mu);
    intptr_t e = 0x1000 + (next_event++ % 64);
    pthread_mutex_unlock(&mu);
    return (void *)e;
}

/* An event here is only a number naming a read's slot: closing it has nothing to release. */
int CloseHandle(void *handle) { return 1; }

int WaitForSingleObject(void *event, int ms)
{
    struct timespec until;
    clock_gettime(CLOCK_REALTIME, &until);
    until.tv_sec += ms / 1000;
    until.tv_nsec += (ms % 1000) * 1000000L;
    if (until.tv_nsec >= 1000000000L) { until.tv_sec++; until.tv_nsec -= 1000000000L; }
    pthread_mutex_lock(&mu);
    int s = (int)((intptr_t)event % 64), result = 0x102;
    while (reads[s].buf && qcount == 0)
        if (pthread_cond_timedwait(&arrived, &mu, &until) != 0) break;
    if (reads[s].buf && qcount > 0) {
        reads[s].got = take(reads[s].buf, reads[s].len);
        reads[s].buf = NULL;
        result = 0;
    }
    pthread_mutex_unlock(&mu);
    return result;
}

int GetOverlappedResult(intptr_t file, void *overlapped, int *transferred, int wait)
{
    pthread_mutex_lock(&mu);
    *transferred = reads[slot_of(overlapped)].got;
    pthread_mutex_unlock(&mu);
    return 1;
}

int CancelIo(intptr_t file)
{
    pthread_mutex_lock(&mu);
    for (int s = 0; s < 64; s++)
        if (reads[s].file == file) reads[s].buf = NULL;
    pthread_mutex_unlock(&mu);
    return 1;
}

/* ---- hid.dll ---- */
void HidD_GetHidGuid(unsigned char *guid)
{
    static const unsigned char hid[16] = {0xB2, 0x55, 0x1E, 0x4D, 0x6F, 0xF1, 0xCF, 0x11, 0x88, 0xCB, 0x00, 0x11, 0x11, 0x00, 0x00, 0x30};
    memcpy(guid, hid, 16);
}

typedef struct { uint32_t Size; uint16_t VendorID, ProductID, VersionNumber; } HIDD_ATTRIBUTES;
int HidD_GetAttributes(intptr_t device, HIDD_ATTRIBUTES *a)
{
    a->VendorID = 65535;
    a->ProductID = 4096;
    a->VersionNumber = 1;
    return 1;
}

static int preparsed;
int HidD_GetPreparsedData(intptr_t device, void **data) { *data = &preparsed; return 1; }
int HidD_FreePreparsedData(void *data) { return 1; }

typedef struct { uint16_t Usage, UsagePage, InputReportByteLength, OutputReportByteLength, FeatureReportByteLength, Reserved[17], Counts[10]; } HIDP_CAPS;
int HidP_GetCaps(void *data, HIDP_CAPS *caps)
{
    memset(caps, 0, sizeof *caps);
    caps->Usage = 1;
    caps->UsagePage = 0xFF00;
    caps->InputReportByteLength = REPORT;
    caps->OutputReportByteLength = REPORT;
    return STATUS_OK;
}

int HidP_GetValueCaps(int type, void *caps, int *length, void *data) { *length = 0; return STATUS_OK; }
int HidD_GetNumInputBuffers(intptr_t device, int *buffers) { *buffers = QMAX; return 1; }
/* Drops the input reports not yet read: a handle opened now sees only what comes after. */
int HidD_FlushQueue(intptr_t device)
{
    pthread_mutex_lock(&mu);
    qhead = qcount = 0;
    pthread_mutex_unlock(&mu);
    return 1;
}

/* ---- setupapi.dll ---- */
void *SetupDiGetClassDevs(const unsigned char *guid, void *enumerator, void *parent, int flags) { return (void *)0x5E7; }
int SetupDiDestroyDeviceInfoList(void *set) { return 1; }

typedef struct { uint32_t cbSize; unsigned char InterfaceClassGuid[16]; uint32_t Flags; uintptr_t Reserved; } SP_DEVICE_INTERFACE_DATA;
int SetupDiEnumDeviceInterfaces(void *set, void *info, const unsigned char *guid, int index, SP_DEVICE_INTERFACE_DATA *d)
{
    const char *unplugged = getenv("XJ1000FR_UNPLUGGED");
    if (index != 0 || (unplugged && *unplugged)) return 0;
    memcpy(d->InterfaceClassGuid, guid, 16);
    d->Flags = 1;
    return 1;
}

int SetupDiGetDeviceInterfaceDetail(void *set, SP_DEVICE_INTERFACE_DATA *d, unsigned char *detail, int size, int *required, void *info)
{
    int need = 4 + (int)sizeof PATH;
    if (required) *required = need;
    if (!detail || size < need) return 0;
    memcpy(detail + 4, PATH, sizeof PATH);
    return 1;
}

/* ---- user32.dll ---- */
void *RegisterDeviceNotification(void *window, void *filter, int flags) { return (void *)1; }
