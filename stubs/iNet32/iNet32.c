/* Stand-in for the iNet32.DLL data-acquisition driver, which can't be had here (a Windows DLL for a
 * device). Built 32-bit and loaded for the name iNet32.DLL through Mono's dllmap. It acts as the
 * driver does when no device is attached: a simulated (demo) network, network 1 with one device and
 * one module of voltage inputs that acquire sine waves computed from time and sample rate. Only the
 * entry points and intentions the programs call. The driver's own windows are not rebuilt: the
 * network page applies the setting INET32_CHANNELS, the trigger page returns "OK" at once.
 * The data folder is the setting INET32_DATA_DIR (default: the current directory). */
#include <math.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>
#include <unistd.h>

#define NUM_CHANS 4          /* demo voltage inputs Vin+1 .. Vin+4 on (1, 1, 1, c) */
#define ERR_GENERAL 1
#define ERR_CHANNEL_NUM_OUT_OF_RANGE 5
#define ERR_FIELD_DOES_NOT_EXIST 8
#define ERR_INTENTION_OUT_OF_RANGE 43
#define ERR_FIELD_VALUE_OUT_OF_RANGE 46
#define ON 1
#define OFF 2

typedef struct { uint8_t net, dev, mod, chan; } Addr;

typedef struct {
    int digitize;            /* -7/1: 1 on, 2 off */
    float *ram; int ramBytes, ramPts;              /* -15: driver RAM buffer */
    int userOn; int32_t userAddr; int userBytes;   /* -16: the program's pinned array */
} Chan;

typedef struct { Addr a; int16_t group, field; double value; } Stored;

static int demo, showAlerts = 1;
static int16_t lastErr;
static Chan chans[NUM_CHANS];
static Stored store[64];
static int numStored;
/* timing (-12 on the controller) */
static float rate = 1000; static int ptsPerScan = 1000, numScans = 1, continuous;
/* acquisition */
static int running; static double startTime; static long long pulled;
static long long chunkStart; static int chunkLen;

static double now(void) {
    struct timespec t; clock_gettime(CLOCK_MONOTONIC, &t);
    return t.tv_sec + t.tv_nsec / 1e9;
}

static Chan *chanAt(Addr a) {
    if (!demo || a.net != 1 || a.dev != 1 || a.mod != 1 || a.chan < 1 || a.chan > NUM_CHANS) return NULL;
    return &chans[a.chan - 1];
}
static int isController(Addr a) { return demo && a.net == 1 && a.dev == 0 && a.mod == 1 && a.chan == 12; }
static int isDriver(Addr a, int chan) { return a.net == 0 && a.dev == 0 && a.mod == 1 && a.chan == chan; }
static Addr unpack(int32_t p) { Addr a = { p & 255, (p >> 8) & 255, (p >> 16) & 255, (p >> 24) & 255 }; return a; }
static Addr mk(uint8_t n, uint8_t d, uint8_t m, uint8_t c) { Addr a = { n, d, m, c }; return a; }

static long long totalPts(void) { return (long long)ptsPerScan * numScans; }
static long long duePts(void) {
    long long due = (long long)((now() - startTime) * rate);
    return (!continuous && due > totalPts()) ? totalPts() : due;
}
static int controllerDigitizing(void) { return running && (continuous || duePts() < totalPts()); }

/* Demo signal: channel c is a sine of amplitude c volts making 5 * c cycles per scan. */
static float sample(int c, long long n) {
    double freq = rate * 5.0 * c / ptsPerScan;
    return (float)(c * sin(2 * M_PI * freq * n / rate));
}

static void pressButton(int button);

static Stored *stored(Addr a, int16_t g, int16_t f, int create) {
    for (int i = 0; i < numStored; i++)
        if (!memcmp(&store[i].a, &a, sizeof a) && store[i].group == g && store[i].field == f) return &store[i];
    if (!create || numStored == 64) return NULL;
    Stored *s = &store[numStored++];
    s->a = a; s->group = g; s->field = f; s->value = 0;
    return s;
}

static double getField(Addr a, int16_t g, int16_t f, int16_t *err) {
    Chan *c = chanAt(a);
    *err = 0;
    if (c && g == -7 && f == 1) return c->digitize;
    if (c && g == -15 && f == 2) return (int32_t)(intptr_t)c->ram;
    if (c && g == -15 && f == 3) return c->ramBytes;
    if (c && g == -15 && f == 5) return c->ramPts;
    if (c && g == -16 && f == 1) return c->userOn;
    if (c && g == -16 && f == 2) return c->userAddr;
    if (c && g == -16 && f == 3) return c->userBytes;
    if (isController(a) && g == -12) {
        switch (f) {
        case 1: return controllerDigitizing();
        case 2: return ptsPerScan;
        case 3: return numScans;
        case 4: return continuous ? ON : OFF;
        case 5: return rate;
        }
    }
    Stored *s = stored(a, g, f, 0);
    if (s) return s->value;
    *err = ERR_FIELD_DOES_NOT_EXIST;
    return 0;
}

static int16_t setField(Addr a, int16_t g, int16_t f, double v) {
    Chan *c = chanAt(a);
    if (c && g == -7 && f == 1) { c->digitize = (v == ON) ? ON : OFF; return 0; }
    if (c && g == -15 && f == 5) { c->ramPts = (int)v; return 0; }
    if (c && g == -16 && f == 1) { c->userOn = (int)v; return 0; }
    if (c && g == -16 && f == 2) { c->userAddr = (int32_t)v; return 0; }
    if (c && g == -16 && f == 3) { c->userBytes = (int)v; return 0; }
    if (isDriver(a, 2) && g == -6 && f == 1) { pressButton((int)v); return lastErr; }
    Stored *s = stored(a, g, f, 1);
    if (!s) return ERR_GENERAL;
    s->value = v;
    return 0;
}

static const char *dataDir(void) {
    static char dir[261];
    const char *env = getenv("INET32_DATA_DIR");
    if (env && *env) snprintf(dir, sizeof dir, "%s", env);
    else if (!getcwd(dir, sizeof dir)) strcpy(dir, ".");
    return dir;
}

/* 8044: every channel that is on gets a driver RAM buffer of a scan's points (kept if big enough). */
static void setUpDigitization(void) {
    for (int i = 0; i < NUM_CHANS; i++) {
        Chan *c = &chans[i];
        int bytes = 4 * ptsPerScan;
        if (c->digitize != ON || c->ramBytes >= bytes) continue;
        c->ram = realloc(c->ram, bytes);
        memset((char *)c->ram + c->ramBytes, 0, bytes - c->ramBytes);
        c->ramBytes = bytes;
    }
}

/* Buttons 4 (save) and 3 (load): the timing and each channel's state and RAM buffer, in one file. */
static FILE *stateFile(const char *mode) {
    char path[300];
    snprintf(path, sizeof path, "%s/iNet32_state.bin", dataDir());
    return fopen(path, mode);
}

static int16_t saveState(void) {
    FILE *f = stateFile("wb");
    if (!f) return ERR_GENERAL;
    fwrite(&rate, sizeof rate, 1, f); fwrite(&ptsPerScan, sizeof(int), 1, f);
    fwrite(&numScans, sizeof(int), 1, f); fwrite(&continuous, sizeof(int), 1, f);
    for (int i = 0; i < NUM_CHANS; i++) {
        Chan *c = &chans[i];
        int pts = c->ram ? c->ramPts : 0;
        if (pts * 4 > c->ramBytes) pts = c->ramBytes / 4;
        fwrite(&c->digitize, sizeof(int), 1, f); fwrite(&pts, sizeof(int), 1, f);
        fwrite(c->ram, sizeof(float), pts, f);
    }
    return fclose(f) ? ERR_GENERAL : 0;
}

static int16_t loadState(void) {
    FILE *f = stateFile("rb");
    int ok;
    if (!f) return ERR_GENERAL;
    ok = fread(&rate, sizeof rate, 1, f) && fread(&ptsPerScan, sizeof(int), 1, f)
      && fread(&numScans, sizeof(int), 1, f) && fread(&continuous, sizeof(int), 1, f);
    for (int i = 0; ok && i < NUM_CHANS; i++) {
        Chan *c = &chans[i];
        int pts;
        ok = fread(&c->digitize, sizeof(int), 1, f) && fread(&pts, sizeof(int), 1, f) && pts >= 0;
        if (!ok) break;
        free(c->ram);
        c->ram = pts ? malloc(pts * sizeof(float)) : NULL;
        c->ramBytes = 4 * pts; c->ramPts = pts;
        ok = (int)fread(c->ram, sizeof(float), pts, f) == pts;
    }
    fclose(f);
    return ok ? 0 : ERR_GENERAL;
}

static void pressButton(int button) {
    lastErr = 0;
    switch (button) {
    case 1: running = 1; startTime = now(); pulled = 0; chunkLen = 0; break;
    case 2: running = 0; break;
    case 3: lastErr = loadState(); break;
    case 4: lastErr = saveState(); break;
    default: lastErr = ERR_FIELD_VALUE_OUT_OF_RANGE;
    }
}

/* Open_instruNet_Window type 2: INET32_CHANNELS lists the demo channels to turn on. */
static void networkPage(void) {
    const char *list = getenv("INET32_CHANNELS");
    int anyOn = 0;
    if (list && *list) {
        for (int i = 0; i < NUM_CHANS; i++) chans[i].digitize = OFF;
        for (const char *p = list; *p; ) {
            char *end;
            long c = strtol(p, &end, 10);
            if (end == p) { p++; continue; }
            if (c >= 1 && c <= NUM_CHANS) chans[c - 1].digitize = ON;
            p = end;
        }
        return;
    }
    for (int i = 0; i < NUM_CHANS; i++) anyOn |= chans[i].digitize == ON;
    if (!anyOn) chans[0].digitize = chans[1].digitize = ON;
}

static int16_t existsOrCount(Addr a, int16_t intention) {
    int net = demo && a.net == 1, dev = net && a.dev == 1, mod = dev && a.mod == 1;
    switch (intention) {
    case 8003: return net;
    case 8004: return dev;
    case 8005: return mod;
    case 8006: case 8007: case 8008: return chanAt(a) != NULL;
    case 8009: return demo;
    case 8010: return net;
    case 8011: return dev;
    case 8012: return mod ? NUM_CHANS : 0;
    }
    return 0;
}

/* One driver call: intention 1 gets, 2 sets, the others are the global commands below. */
static double call(Addr a, int16_t g, int16_t f, int16_t intention, double v) {
    double result = 0;
    lastErr = 0;
    if (intention == 1) result = getField(a, g, f, &lastErr);
    else if (intention == 2) lastErr = setField(a, g, f, v);
    else if (intention >= 8003 && intention <= 8012) result = existsOrCount(a, intention);
    else switch (intention) {
    case 8000: showAlerts = 1; break;
    case 8001: showAlerts = 0; break;
    case 8002: result = showAlerts; break;
    case 8024: case 8041: case 8042: break;
    case 8037: demo = (v != 0); break;
    case 8044: setUpDigitization(); break;
    default: lastErr = ERR_INTENTION_OUT_OF_RANGE;
    }
    return intention == 2 ? lastErr : result;
}

int16_t Load_instruNet_Driver(int16_t reset, int16_t *driverIsInstalledOK, int16_t *numNetworks) {
    (void)reset;
    *driverIsInstalledOK = 1;
    *numNetworks = 0;            /* no hardware attached */
    for (int i = 0; i < NUM_CHANS; i++) chans[i].digitize = OFF;
    return lastErr = 0;
}

void CloseDriverAndReleaseDriverRam(void) {
    running = 0;
    for (int i = 0; i < NUM_CHANS; i++) { free(chans[i].ram); memset(&chans[i], 0, sizeof(Chan)); }
    numStored = 0;
}

int16_t Set_iNet_Demo_Mode(int16_t demoMode) { demo = (demoMode != 0); return lastErr = 0; }
int16_t Get_iNet_Error(void) { return lastErr; }

int16_t Show_ALERT_if_hit_iNet_Error(int16_t err) {
    if (err && showAlerts) fprintf(stderr, "iNet32: driver error %d\n", err);
    return err;
}

int16_t iNet_int32(uint8_t n, uint8_t d, uint8_t m, uint8_t c, int16_t g, int16_t f, int16_t intention, int32_t v) {
    return (int16_t)call(mk(n, d, m, c), g, f, intention, v);
}

float iNet_flt32(uint8_t n, uint8_t d, uint8_t m, uint8_t c, int16_t g, int16_t f, int16_t intention, float v) {
    return (float)call(mk(n, d, m, c), g, f, intention, v);
}

int16_t iNet_cString(uint8_t n, uint8_t d, uint8_t m, uint8_t c, int16_t g, int16_t f, int16_t intention, int32_t str) {
    Addr a = mk(n, d, m, c);
    char *out = (char *)(intptr_t)str;
    if (intention != 1) return lastErr = ERR_INTENTION_OUT_OF_RANGE;
    lastErr = 0;
    if (chanAt(a) && g == -6 && f == 3) snprintf(out, 261, "Vin+%d", c);
    else if (isDriver(a, 3) && g == -19 && f == 1) snprintf(out, 261, "%s", dataDir());
    else lastErr = ERR_FIELD_DOES_NOT_EXIST;
    return lastErr;
}

int16_t SetFieldValue_iNet(uint8_t n, uint8_t d, uint8_t m, uint8_t c, int16_t g, int16_t f, float v) {
    return lastErr = setField(mk(n, d, m, c), g, f, v);
}

int16_t SetField_int32(int32_t *ch, int16_t g, int16_t f, int32_t v) {
    return lastErr = setField(unpack(*ch), g, f, v);
}

int32_t GetField_int32(int32_t *ch, int16_t g, int16_t f, int16_t *err) {
    int32_t v = (int32_t)getField(unpack(*ch), g, f, err);
    lastErr = *err;
    return v;
}

int16_t LoadChannelAddress(int32_t *ch, uint8_t n, uint8_t d, uint8_t m, uint8_t c) {
    *ch = n | d << 8 | m << 16 | (int32_t)c << 24;
    return chanAt(mk(n, d, m, c)) != NULL;
}

void GetChannelAddress(int32_t *ch, int16_t *n, int16_t *d, int16_t *m, int16_t *c) {
    Addr a = unpack(*ch);
    *n = a.net; *d = a.dev; *m = a.mod; *c = a.chan;
}

int16_t DisableAllChannelsForDigitizing(void) {
    for (int i = 0; i < NUM_CHANS; i++) chans[i].digitize = OFF;
    return lastErr = 0;
}

int16_t Set_iNet_TIMING_Parameters(float samplesPerSecond, int32_t points, int32_t scans, int16_t stripChart,
                                   int16_t saveDataOption, int16_t showAlertOnOverflow, int16_t switchAccurately) {
    if (samplesPerSecond <= 0 || points <= 0 || scans <= 0 || saveDataOption < 1 || saveDataOption > 4)
        return lastErr = ERR_FIELD_VALUE_OUT_OF_RANGE;
    rate = samplesPerSecond; ptsPerScan = points; numScans = scans; continuous = (stripChart != 0);
    setField(mk(0, 0, 1, 3), -18, 6, saveDataOption);
    setField(mk(0, 0, 1, 3), -18, 7, showAlertOnOverflow);
    setField(mk(1, 0, 1, 12), -12, 8, switchAccurately);
    return lastErr = 0;
}

/* Moves the points that are due, up to the end of the current scan, into the attached arrays. */
int16_t Service_All_iNet_Digitize_Buffers(uint8_t net, int16_t *isLast, int16_t *pullsToEndOfScan,
                                          int16_t *controllerFinished, int32_t *lastPulled, int32_t *lastPushed) {
    long long due = running ? duePts() : pulled, scanEnd;
    (void)net;
    scanEnd = (pulled / ptsPerScan + 1) * ptsPerScan;
    chunkStart = pulled;
    chunkLen = (int)((due < scanEnd ? due : scanEnd) - pulled);
    for (int i = 0; i < NUM_CHANS; i++) {
        Chan *c = &chans[i];
        float *dst = (float *)(intptr_t)c->userAddr;
        if (c->userOn != ON || !dst) continue;
        for (long long n = chunkStart; n < chunkStart + chunkLen; n++) {
            long long idx = n % ptsPerScan;
            if (idx < c->userBytes / 4) dst[idx] = sample(i + 1, n);
        }
    }
    pulled += chunkLen;
    *pullsToEndOfScan = (pulled == scanEnd);
    *isLast = !running || (!continuous && pulled >= totalPts());
    *controllerFinished = !controllerDigitizing();
    *lastPulled = (int32_t)(pulled / ptsPerScan);
    *lastPushed = (int32_t)(due / ptsPerScan);
    return lastErr = 0;
}

int16_t Access_Digitized_Data_In_Ram_Buffer(int32_t *ch, uint8_t driverRamBuffer, int32_t *bufferStart,
                                            int32_t *pointIndexBase1, int32_t *numPoints, int32_t *scanNumBase1) {
    Chan *c = chanAt(unpack(*ch));
    (void)driverRamBuffer;
    if (!c || c->userOn != ON) return lastErr = ERR_CHANNEL_NUM_OUT_OF_RANGE;
    *bufferStart = c->userAddr;
    *pointIndexBase1 = (int32_t)(chunkStart % ptsPerScan) + 1;
    *numPoints = chunkLen;
    *scanNumBase1 = (int32_t)(chunkStart / ptsPerScan) + 1;
    return lastErr = 0;
}

int16_t Open_instruNet_Window(int16_t type, int16_t *n, int16_t *d, int16_t *m, int16_t *c, int16_t *g,
                              int16_t *f, int16_t *userPressedOk) {
    (void)n; (void)d; (void)m; (void)c; (void)g; (void)f;
    if (type == 2) networkPage();
    *userPressedOk = 1;
    return lastErr = 0;
}

void iNet_memcopy(int32_t src, int32_t dst, int32_t numBytes) {
    if (numBytes > 0) memmove((void *)(intptr_t)dst, (void *)(intptr_t)src, numBytes);
}

/* In-place FFT of 2^power real floats into 2^(power-1) complex pairs (re, im), scaled by 2/N so a
 * sine's bin holds its amplitude. */
void fft_DLL(int32_t address, int16_t power) {
    float *data = (float *)(intptr_t)address;
    int n = 1 << power;
    double *re = calloc(n, sizeof(double)), *im = calloc(n, sizeof(double));
    for (int i = 0, j = 0; i < n; i++) {
        re[j] = data[i];
        for (int bit = n >> 1; bit && ((j ^= bit) & bit) == 0; bit >>= 1) ;
    }
    for (int len = 2; len <= n; len <<= 1) {
        double angle = -2 * M_PI / len;
        for (int i = 0; i < n; i += len)
            for (int k = 0; k < len / 2; k++) {
                double wr = cos(angle * k), wi = sin(angle * k);
                int p = i + k, q = p + len / 2;
                double tr = re[q] * wr - im[q] * wi, ti = re[q] * wi + im[q] * wr;
                re[q] = re[p] - tr; im[q] = im[p] - ti;
                re[p] += tr; im[p] += ti;
            }
    }
    for (int k = 0; k < n / 2; k++) {
        data[2 * k] = (float)(re[k] * 2 / n);
        data[2 * k + 1] = (float)(im[k] * 2 / n);
    }
    free(re); free(im);
}

void ComplexToMagnitudes_DLL(int32_t address, int32_t numPairs) {
    float *data = (float *)(intptr_t)address;
    for (int k = 0; k < numPairs; k++) data[k] = hypotf(data[2 * k], data[2 * k + 1]);
}
