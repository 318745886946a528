/*
 * siusbxp_sim.c - STAND-IN, not the real library.
 *
 * Replaces the USB library SiUSBXp.Dll and the evaluation board (EVB) MCU behind it, which do not
 * exist here. It exports the 10 SI_* functions with the signatures of the C# declarations in
 * 002_MCUInterfaceExpanded/src/USBXpress.cs and simulates the MCU's packet protocol: one SI_Write
 * is one packet, whose reply is computed at once from the packet and the board's state and queued
 * for SI_Read. No canned answers: registers written are read back, a measured voltage is the
 * supply last set through the digipots.
 *   0x20       DUT I2C: select slave (80), set pointer (00), write (40), read (C0), burst (20);
 *              a 256-byte register file per 7-bit slave plus a page-1 bank chosen by bit 0 of
 *              register 255 (shared by both pages)
 *   0x21       expansion-port slaves: digipots 0x2C-0x2E set the supplies; any other slave is a
 *              generic register file (d0 = first register, d1.. written, reply read from d0),
 *              e.g. the ADC muxes 0x4C/0x4D (select byte in register 1)
 *   0x60       ADC counts of the one signal the muxes select; 0x80 firmware version; 0x81 EVB type
 *   0x10       flash table (count, entries, store flag); 0x40-0x47 port latches and drive bits
 * Unknown packets get no reply, so SI_Read fails and the caller's error path runs.
 *
 * Built by 002_MCUInterfaceExpanded/MCUInterfaceExpanded.csproj with gcc into libSiUSBXp.so, which
 * MCUInterfaceExpanded.dll.config maps SiUSBXp.Dll to under Mono.
 *
 * Settings, environment variables read at every SI_GetNumDevices. The boards (registers, supplies,
 * flash) are rebuilt only when one of them changed, so a later open finds what was written.
 *   SIUSBXP_SIM_BOARDS   number of boards (default 1; 0 = none)
 *   SIUSBXP_SIM_SERIALS  comma list of serials (default SIM0001, SIM0002, ...)
 *   SIUSBXP_SIM_EVBTYPE  comma list of 0x81 type bytes, the last one repeats (default 4)
 *   SIUSBXP_SIM_FW       firmware version "M.mm" for 0x80 (default 2.10, read as 2.1)
 *   SIUSBXP_SIM_I2C      comma list of hex DUT slave addresses that answer 0x20 (default all);
 *                        another slave gets status 2
 *   SIUSBXP_SIM_VDD      initial voltage of the supplies VDDO0..3 and VDD (default 3.3)
 *   SIUSBXP_SIM_LOAD_MA  load current per supply VDDO0..3,VDD in mA (default 0,0,0,0,20)
 *   SIUSBXP_SIM_PRELOAD  comma list of hexaddr7:file, register files in the "addr,XXh" map format
 *                        (# comments; addresses 256-511 go to page 1), loaded into every board
 *   SIUSBXP_SIM_READONLY comma list of decimal DUT register addresses (0-255, page 0) that keep
 *                        their value on a write, as a chip's read-only registers do (default none)
 */
#include <ctype.h>
#include <pthread.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#define API __attribute__((visibility("default"))) int32_t
#define MAXB 16   /* boards */
#define MAXH 256  /* handles open at once */

enum { SI_SUCCESS = 0, SI_INVALID_HANDLE = 1, SI_INVALID_PARAMETER = 6, SI_INVALID_REQUEST_LENGTH = 7,
       SI_DEVICE_IO_FAILED = 8, SI_READ_TIMED_OUT = 0x0D, SI_DEVICE_NOT_FOUND = 0xFF };

struct board {
    char serial[64];
    uint8_t type;
    uint8_t reg[128][2][256];     /* per 7-bit slave, page 0 and 1 */
    uint8_t slave, ptr[128];      /* 0x20: selected slave, register pointer per slave */
    uint8_t latch[5], drive[5];   /* MCU ports 0-4 */
    int fcount, fflag;
    uint8_t flash[512][4];        /* addr, mask, value, page */
    double v[5], load[5];         /* supplies VDDO0..3, VDD: volts, mA */
    int on[5];
};

static struct board B[MAXB];
static int nb = -1;               /* boards; -1 = settings not read yet */
static struct { uint32_t h; int b, qn; uint8_t q[512]; } H[MAXH];   /* h 0 = free slot */
static uint32_t next_h = 0x100;
static uint8_t fw_major, fw_minor, ack[128], ro[256];
static int rd_timeout = 5000, wr_timeout = 5000;
static char sig[8192];
static pthread_mutex_t mu = PTHREAD_MUTEX_INITIALIZER;

static const char *env(const char *name, const char *dflt)
{
    const char *s = getenv(name);
    return s && *s ? s : dflt;
}

/* Copies item i of a comma list (or its last item) to out; returns 1 if item i exists. */
static int item(const char *list, int i, char *out, size_t size)
{
    int k = 0;
    while (k < i && strchr(list, ',')) { list = strchr(list, ',') + 1; k++; }
    size_t n = strcspn(list, ",");
    if (n >= size) n = size - 1;
    memcpy(out, list, n);
    out[n] = 0;
    return k == i;
}

/* Register a of a slave on a page; register 255 (the page bit) is the same on both pages. */
static uint8_t *R(struct board *b, int s, int a, int page)
{
    a &= 255;
    return a == 255 ? &b->reg[s][0][255] : &b->reg[s][page & 1][a];
}
#define PAGE(b, s) ((b)->reg[s][0][255] & 1)

static double digipot_volts(int r2) { return 0.803 * (1.045 + r2 * 0.9436 / 62); }

static void preload(struct board *b, const char *list)
{
    char it[600], line[256];
    for (int i = 0; item(list, i, it, sizeof it) && *it; i++) {
        char *colon = strchr(it, ':');
        FILE *f = colon ? fopen(colon + 1, "r") : NULL;
        if (!f) continue;
        int s = (int)strtol(it, NULL, 16) & 127, a;
        unsigned v;
        while (fgets(line, sizeof line, f)) {
            line[strcspn(line, "#")] = 0;
            if (sscanf(line, "%d ,%xh", &a, &v) == 2 && a >= 0 && a < 512) *R(b, s, a, a >> 8) = (uint8_t)v;
        }
        fclose(f);
    }
}

static void settings(void)
{
    static const char *names[] = { "SIUSBXP_SIM_BOARDS", "SIUSBXP_SIM_SERIALS", "SIUSBXP_SIM_EVBTYPE",
        "SIUSBXP_SIM_FW", "SIUSBXP_SIM_I2C", "SIUSBXP_SIM_VDD", "SIUSBXP_SIM_LOAD_MA", "SIUSBXP_SIM_PRELOAD", "SIUSBXP_SIM_READONLY" };
    char s[sizeof sig] = "", t[64];
    for (int i = 0; i < 9; i++)
        snprintf(s + strlen(s), sizeof s - strlen(s), "%s=%s;", names[i], env(names[i], ""));
    if (nb >= 0 && !strcmp(s, sig)) return;
    strcpy(sig, s);

    nb = atoi(env("SIUSBXP_SIM_BOARDS", "1"));
    if (nb < 0) nb = 0;
    if (nb > MAXB) nb = MAXB;
    const char *fw = env("SIUSBXP_SIM_FW", "2.10"), *dot = strchr(fw, '.');
    fw_major = (uint8_t)atoi(fw);
    fw_minor = 0;
    for (int i = 0; dot && i < 2 && isdigit((unsigned char)dot[1 + i]); i++)   /* "2.1" = "2.10" = 0x10 */
        fw_minor |= (uint8_t)((dot[1 + i] - '0') << (4 - 4 * i));
    const char *i2c = env("SIUSBXP_SIM_I2C", "");
    memset(ack, *i2c ? 0 : 1, sizeof ack);
    for (int i = 0; *i2c && item(i2c, i, t, sizeof t); i++) ack[strtol(t, NULL, 16) & 127] = 1;
    const char *rdonly = env("SIUSBXP_SIM_READONLY", "");
    memset(ro, 0, sizeof ro);
    for (int i = 0; *rdonly && item(rdonly, i, t, sizeof t); i++) ro[atoi(t) & 255] = 1;
    double vdd = atof(env("SIUSBXP_SIM_VDD", "3.3"));
    int r2 = (int)((vdd / 0.803 - 1.045) * 62 / 0.9436 + 0.5);

    for (int n = 0; n < nb; n++) {
        struct board *b = &B[n];
        memset(b, 0, sizeof *b);
        if (!item(env("SIUSBXP_SIM_SERIALS", ""), n, b->serial, sizeof b->serial) || !*b->serial)
            snprintf(b->serial, sizeof b->serial, "SIM%04d", n + 1);
        item(env("SIUSBXP_SIM_EVBTYPE", "4"), n, t, sizeof t);
        b->type = (uint8_t)strtol(t, NULL, 0);
        b->slave = 0x70;
        memset(b->latch, 0xFF, sizeof b->latch);
        for (int k = 0; k < 5; k++) {
            b->v[k] = vdd;
            b->on[k] = 1;
            item(env("SIUSBXP_SIM_LOAD_MA", "0,0,0,0,20"), k, t, sizeof t);
            b->load[k] = atof(t);
        }
        for (int s = 0x2C; s <= 0x2E; s++) {          /* wipers R2 = ports 0/1, R1 = ports 2/3 */
            uint8_t *w = b->reg[s][0];
            w[0] = w[1] = (uint8_t)(r2 < 0 ? 0 : r2 > 255 ? 255 : r2);
            w[2] = w[3] = 193;
            w[0x10] = 0x06;                               /* both outputs on */
        }
        preload(b, env("SIUSBXP_SIM_PRELOAD", ""));
    }
}

/* Digipot packet [op, port<<5 | 0x04 output 1 on | 0x02 output 2 on, value]: op 0 read, 1 instruction,
 * 2 write. 0x2C outputs are VDDO0/VDDO1, 0x2D VDDO2/VDDO3, 0x2E output 1 VDD; R2 of output k is port k-1. */
static void digipot(struct board *b, int s, const uint8_t *d, int dn, uint8_t *r)
{
    int port = d[1] >> 5 & 3, rail = s == 0x2C ? 0 : s == 0x2D ? 2 : 4;
    uint8_t *w = b->reg[s][0];
    if (d[0] == 2 && dn >= 3) {
        w[port] = d[2];
        if (port == 0 || (port == 1 && rail < 4)) b->v[rail + port] = digipot_volts(d[2]);
    }
    if (d[0] == 1 || d[0] == 2) {
        w[0x10] = d[1] & 0x06;
        b->on[rail] = d[1] >> 2 & 1;
        if (rail < 4) b->on[rail + 1] = d[1] >> 1 & 1;
    }
    r[1] = w[port];
}

/* ADC counts (10 bits of 2.5 V after a divider by 2) of the signal selected by exactly one bit of the
 * muxes: 0x4C inputs 0-4 supplies VDDO0..3/VDD, 5 P3V3, 7 P5V; 0x4D inputs 0-4 the same supplies at
 * the chip's pins, which read the sense resistor times the load higher: 20 ohm on the Si5351 boards
 * (EVB types 7-9 and 20-22), 10 ohm on the others. */
static int adc(struct board *b)
{
    double sense = (b->type >= 7 && b->type <= 9) || (b->type >= 20 && b->type <= 22) ? 0.020 : 0.010;
    unsigned sel = b->reg[0x4C][0][1] | (unsigned)b->reg[0x4D][0][1] << 8;
    double v = 0, full = 5.0;
    if (!sel || (sel & (sel - 1))) return 0;
    int k = __builtin_ctz(sel);
    if (k < 5) v = b->on[k] ? b->v[k] : 0;
    else if (k == 5) v = 3.3;
    else if (k == 7) v = 5.0, full = 2.5 * 2.403921568627451;
    else if (k >= 8 && k < 13) v = b->on[k - 8] ? b->v[k - 8] + b->load[k - 8] * sense : 0;
    int c = (int)(v / full * 1024 + 0.5);
    return c > 1023 ? 1023 : c;
}

/* The MCU: answers one packet into r, returns the reply length or -1 for no reply. */
static int mcu(struct board *b, const uint8_t *p, int n, uint8_t *r)
{
#define NEED(k) do { if (n < (k)) return -1; } while (0)
    int i, s;
    memset(r, 0, 64);
    switch (p[0]) {
    case 0x20:
        NEED(4);
        s = b->slave;
        if (p[2] == 0x80) { b->slave = p[3] & 127; r[1] = p[3]; return 2; }
        if (p[2] != 0x00 && p[2] != 0x40 && p[2] != 0xC0 && p[2] != 0x20) return -1;
        if (!ack[s]) { r[0] = 2; return p[2] == 0x20 ? 1 : 2; }   /* no acknowledge */
        switch (p[2]) {
        case 0x00: b->ptr[s] = p[3]; r[1] = p[3]; return 2;
        case 0x40:
            if (!ro[b->ptr[s]] || PAGE(b, s)) *R(b, s, b->ptr[s], PAGE(b, s)) = p[3];
            r[1] = p[3];
            return 2;
        case 0xC0: r[1] = *R(b, s, b->ptr[s], PAGE(b, s)); return 2;
        default:
            for (i = 0; i < p[3] && 4 + i < n; i++) *R(b, s, b->ptr[s] + i, PAGE(b, s)) = p[4 + i];
            return 1;
        }
    case 0x21: {
        NEED(4);
        const uint8_t *d = p + 4;
        int dn = p[2], m = p[3], a0 = dn ? d[0] : 0;
        s = p[1] & 127;
        if (4 + dn > n || m < 1 || m > 64) return -1;
        if (s >= 0x2C && s <= 0x2E && dn >= 2) { digipot(b, s, d, dn, r); return m; }
        for (i = 1; i < dn; i++) *R(b, s, a0 + i - 1, PAGE(b, s)) = d[i];
        for (i = 1; i < m; i++) r[i] = *R(b, s, a0 + i - 1, PAGE(b, s));
        return m;
    }
    case 0x40: case 0x41: case 0x42:
        NEED(6);
        for (i = 0; i < 5; i++) {
            uint8_t mask = p[1 + i], *l = &b->latch[i];
            *l = p[0] == 0x40 ? *l | mask : p[0] == 0x41 ? *l & ~mask : *l ^ mask;
            r[1 + i] = *l;
        }
        return 6;
    case 0x43: NEED(3); if (p[1] > 4) return -1; b->latch[p[1]] = r[1] = p[2]; return 2;
    case 0x44: NEED(2); if (p[1] > 4) return -1; r[1] = b->latch[p[1]]; return 2;   /* pins = latch */
    case 0x45: NEED(3); if (p[1] > 4) return -1; b->drive[p[1]] |= p[2]; return 1;
    case 0x46: NEED(3); if (p[1] > 4) return -1; b->drive[p[1]] &= (uint8_t)~p[2]; return 1;
    case 0x47: NEED(2); if (p[1] > 4) return -1; r[1] = b->drive[p[1]]; return 2;
    case 0x60: i = adc(b); r[1] = (uint8_t)(i >> 8); r[2] = (uint8_t)i; return 3;
    case 0x80: r[1] = fw_major; r[2] = fw_minor; return 3;
    case 0x81: r[1] = b->type; return 2;
    case 0x10:
        NEED(2);
        i = n >= 4 ? p[2] << 8 | p[3] : 0;
        switch (p[1]) {
        case 0x02:                                  /* count; a nonzero count erases the table */
            NEED(4);
            if (i > 512) r[0] = 3;
            else { if (i) memset(b->flash, 0xFF, sizeof b->flash); b->fcount = i; }
            return 1;
        case 0x03: r[1] = (uint8_t)(b->fcount >> 8); r[2] = (uint8_t)b->fcount; return 3;
        case 0x04: NEED(8); if (i >= b->fcount) r[0] = 3; else memcpy(b->flash[i], p + 4, 4); return 1;
        case 0x05: NEED(4); if (i >= b->fcount) r[0] = 3; else memcpy(r + 1, b->flash[i], 4); return 5;
        case 0x06: NEED(3); b->fflag = p[2]; return 1;
        }
        return -1;
    }
    return -1;
}

/* Slot of an open handle, or -1. */
static int slot(uint32_t h)
{
    for (int i = 0; h && i < MAXH; i++)
        if (H[i].h == h) return i;
    return -1;
}

static void lock(void)
{
    pthread_mutex_lock(&mu);
    if (nb < 0) settings();
}

static int32_t unlock(int32_t rc)
{
    pthread_mutex_unlock(&mu);
    return rc;
}

API SI_GetNumDevices(uint32_t *lpdwNumDevices)
{
    lock();
    settings();
    *lpdwNumDevices = (uint32_t)nb;
    return unlock(nb ? SI_SUCCESS : SI_DEVICE_NOT_FOUND);
}

API SI_GetProductString(uint32_t dwDeviceNum, uint8_t *lpvDeviceString, uint32_t dwFlags)
{
    static const char *fmt[] = { "%s", "USBXpress Device", "\\\\?\\usb#vid_10c4&pid_ea61#%s", "10C4", "EA61" };
    lock();
    if (dwDeviceNum >= (uint32_t)nb) return unlock(SI_DEVICE_NOT_FOUND);
    if (dwFlags > 4) return unlock(SI_INVALID_PARAMETER);
    snprintf((char *)lpvDeviceString, 256, fmt[dwFlags], B[dwDeviceNum].serial);
    return unlock(SI_SUCCESS);
}

API SI_Open(uint32_t dwDevice, uint32_t *cyHandle)
{
    int i = 0;
    lock();
    while (i < MAXH && H[i].h) i++;
    if (dwDevice >= (uint32_t)nb) return unlock(SI_DEVICE_NOT_FOUND);
    if (i == MAXH) return unlock(SI_DEVICE_IO_FAILED);
    H[i].h = next_h++;                                  /* from 0x100 up: never 255 or 0xFFFFFFFF, never reused */
    H[i].b = (int)dwDevice;
    H[i].qn = 0;
    *cyHandle = H[i].h;
    return unlock(SI_SUCCESS);
}

API SI_Close(uint32_t cyHandle)
{
    lock();
    int i = slot(cyHandle);
    if (i < 0) return unlock(SI_INVALID_HANDLE);        /* a repeated close fails quietly */
    H[i].h = 0;
    return unlock(SI_SUCCESS);
}

API SI_Write(uint32_t cyHandle, uint8_t *lpBuffer, int32_t dwBytesToWrite, int32_t *lpdwBytesWritten, int32_t lpOverlapped)
{
    uint8_t r[64];
    (void)lpOverlapped;
    lock();
    int i = slot(cyHandle);
    if (i < 0) return unlock(SI_INVALID_HANDLE);
    if (H[i].b >= nb) return unlock(SI_DEVICE_IO_FAILED);   /* board gone after a re-enumeration */
    if (dwBytesToWrite < 1 || dwBytesToWrite > 4096) return unlock(SI_INVALID_REQUEST_LENGTH);
    int len = mcu(&B[H[i].b], lpBuffer, dwBytesToWrite, r);
    if (len > 0 && H[i].qn + len <= (int)sizeof H[i].q) {
        memcpy(H[i].q + H[i].qn, r, (size_t)len);
        H[i].qn += len;
    }
    *lpdwBytesWritten = dwBytesToWrite;
    return unlock(SI_SUCCESS);
}

API SI_Read(uint32_t cyHandle, uint8_t *lpBuffer, int32_t dwBytesToRead, int32_t *lpdwBytesReturned, int32_t lpOverlapped)
{
    (void)lpOverlapped;
    lock();
    int i = slot(cyHandle);
    *lpdwBytesReturned = 0;
    if (i < 0) return unlock(SI_INVALID_HANDLE);
    if (!H[i].qn) return unlock(SI_READ_TIMED_OUT);     /* no reply will come: fail at once */
    int k = dwBytesToRead < 0 ? 0 : dwBytesToRead < H[i].qn ? dwBytesToRead : H[i].qn;
    memcpy(lpBuffer, H[i].q, (size_t)k);
    memmove(H[i].q, H[i].q + k, (size_t)(H[i].qn - k));
    H[i].qn -= k;
    *lpdwBytesReturned = k;
    return unlock(SI_SUCCESS);
}

API SI_SetTimeouts(int32_t dwReadTimeout, int32_t dwWriteTimeout)
{
    lock();
    rd_timeout = dwReadTimeout;
    wr_timeout = dwWriteTimeout;
    return unlock(SI_SUCCESS);
}

API SI_GetTimeouts(int32_t *lpdwReadTimeout, int32_t *lpdwWriteTimeout)
{
    lock();
    *lpdwReadTimeout = rd_timeout;
    *lpdwWriteTimeout = wr_timeout;
    return unlock(SI_SUCCESS);
}

API SI_CheckRXQueue(uint32_t cyHandle, uint32_t *lpdwNumBytesInQueue, uint32_t *lpdwQueueStatus)
{
    lock();
    int i = slot(cyHandle);
    if (i < 0) return unlock(SI_INVALID_HANDLE);
    *lpdwNumBytesInQueue = (uint32_t)H[i].qn;
    *lpdwQueueStatus = H[i].qn ? 2 : 0;                 /* SI_RX_READY : SI_RX_EMPTY */
    return unlock(SI_SUCCESS);
}

API SI_FlushBuffers(uint32_t cyHandle, uint8_t flushTransmit, uint8_t flushReceived)
{
    (void)flushTransmit;
    lock();
    int i = slot(cyHandle);
    if (i < 0) return unlock(SI_INVALID_HANDLE);
    if (flushReceived) H[i].qn = 0;
    return unlock(SI_SUCCESS);
}
