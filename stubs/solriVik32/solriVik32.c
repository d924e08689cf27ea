/*
 * STAND-IN for the measuring device and its driver library solriVik32.dll, which are not on
 * this machine. It is not the driver: it exports only the entry points that quavaRa calls,
 * with the types of their Declare lines (Byte=uint8, Short=int16, Integer=int32, Long=int64,
 * Single=float, ByRef=pointer), and simulates the hardware in demo mode.
 *
 * - No hardware is attached: Load_elvoBex_Driver finds no networks. After
 *   Set_solriVik_Demo_Mode(1) it simulates network 1, device 1, module 1 with 8 voltage-input
 *   channels (1 to 8).
 * - The licence state (Get_iWp_LicenseState, intention 8045) is always 0.
 * - Field values live in one store per address (network, device, module, channel, setting
 *   group, field). The driver's own windows are not rebuilt: Open_elvoBex_Window names the
 *   window on standard error. The network window (type 2) stands for the user's clicks: the
 *   channels listed in the setting SOLRIVIK_ENABLE (e.g. "1,3") are switched on for digitizing
 *   (group -7, field 1: 1 on, 2 off) and the others off; unset, the selection stays.
 * - The driver's directory (group -19, field 1) is the setting SOLRIVIK_DIRECTORY, else the
 *   current folder.
 * - While digitizing, samples arrive in real time at the sample rate. The simulated voltage of
 *   point n of a scan on channel c at rate r is  c + sin(2*pi*(n/r)/10).
 * - The math routines compute for real: the Hamming window is 0.54 - 0.46*cos(2*pi*k/(N-1));
 *   fft_DLL turns N = 2^power real points into the N/2 complex pairs (Re X_k, Im X_k),
 *   k = 0 .. N/2-1, of the unscaled transform X_k = sum x_n exp(-2*pi*i*k*n/N);
 *   ComplexToMagnitudes_DLL turns pairs into their magnitudes.
 */
#include <math.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>
#include <unistd.h>

#define NUM_DEMO_CHANNELS 8
#define STR_MAX 260

#define ERR_CHANNEL_OUT_OF_RANGE 5
#define ERR_INTENTION_OUT_OF_RANGE 43
#define ERR_RAN_OUT_OF_MEMORY 18

/* Addresses of the network-wide settings that the program reads and writes. */
#define TIMING_NET 1, 0, 1, 12, -12
#define FLD_DIGITIZING 1
#define FLD_PTS_PER_SCAN 2
#define FLD_NUM_SCANS 3
#define FLD_SCAN_MODE 4
#define FLD_SAMPLE_RATE 5
#define BUTTON_ADDR 0, 0, 1, 2, -6, 1

typedef struct {
    uint8_t net, dev, mod, chan;
    int16_t group, field;
    int64_t i;
    double x;
    char s[STR_MAX + 1];
    int hasString;
} Field;

static Field *store;
static int numFields, capFields;
static int16_t lastError;
static int16_t demoMode;
static int16_t showAlerts = 1;

/* Digitizing state: a snapshot of the points that have arrived, taken at each service call. */
static int digitizing;
static struct timespec startTime;
static int64_t pointsArrived;
static int64_t pulled[NUM_DEMO_CHANNELS + 1];

static int channelExists(int net, int dev, int mod, int chan) {
    return demoMode && net == 1 && dev == 1 && mod == 1 && chan >= 1 && chan <= NUM_DEMO_CHANNELS;
}

static Field *find(int net, int dev, int mod, int chan, int group, int field, int create) {
    for (int k = 0; k < numFields; k++) {
        Field *f = &store[k];
        if (f->net == net && f->dev == dev && f->mod == mod && f->chan == chan && f->group == group && f->field == field)
            return f;
    }
    if (!create) return NULL;
    if (numFields == capFields) {
        capFields = capFields ? 2 * capFields : 64;
        store = realloc(store, capFields * sizeof(Field));
    }
    Field *f = &store[numFields++];
    memset(f, 0, sizeof(Field));
    f->net = net; f->dev = dev; f->mod = mod; f->chan = chan; f->group = group; f->field = field;
    return f;
}

static int64_t getInt(int net, int dev, int mod, int chan, int group, int field) {
    Field *f = find(net, dev, mod, chan, group, field, 0);
    return f ? f->i : 0;
}

static double getDouble(int net, int dev, int mod, int chan, int group, int field) {
    Field *f = find(net, dev, mod, chan, group, field, 0);
    return f ? f->x : 0.0;
}

static void setNumber(int net, int dev, int mod, int chan, int group, int field, int64_t i, double x) {
    Field *f = find(net, dev, mod, chan, group, field, 1);
    f->i = i;
    f->x = x;
}

static void setInt(int net, int dev, int mod, int chan, int group, int field, int64_t i) {
    setNumber(net, dev, mod, chan, group, field, i, (double)i);
}

/* String fields that were never written read as the device describes its channels. */
static void getString(int net, int dev, int mod, int chan, int group, int field, char *out) {
    Field *f = find(net, dev, mod, chan, group, field, 0);
    out[0] = 0;
    if (f && f->hasString) {
        strcpy(out, f->s);
    } else if (group == -19 && field == 1) {
        const char *dir = getenv("SOLRIVIK_DIRECTORY");
        if (dir && *dir) snprintf(out, STR_MAX + 1, "%s", dir);
        else if (!getcwd(out, STR_MAX + 1)) out[0] = 0;
    } else if (group == -6 && channelExists(net, dev, mod, chan)) {
        if (field == 2) strcpy(out, "Volts");
        else if (field == 3) snprintf(out, STR_MAX + 1, "User %d", chan);
        else if (field == 5) snprintf(out, STR_MAX + 1, "Vin %d.%d.%d.%d", net, dev, mod, chan);
    }
}

static void disableAllChannels(void) {
    for (int c = 1; c <= NUM_DEMO_CHANNELS; c++) setInt(1, 1, 1, c, -7, 1, 2);
}

static int channelIsDigitized(int c) {
    return getInt(1, 1, 1, c, -16, 1) == 1 || getInt(1, 1, 1, c, -7, 1) == 1;
}

static double secondsSince(const struct timespec *t0) {
    struct timespec now;
    clock_gettime(CLOCK_MONOTONIC, &now);
    return (now.tv_sec - t0->tv_sec) + (now.tv_nsec - t0->tv_nsec) / 1e9;
}

/* Every channel that is switched on gets a driver RAM buffer of one scan (group -15). */
static int16_t setUpDigitization(void) {
    int64_t pts = getInt(TIMING_NET, FLD_PTS_PER_SCAN);
    for (int c = 1; c <= NUM_DEMO_CHANNELS; c++) {
        if (getInt(1, 1, 1, c, -7, 1) != 1) continue;
        int64_t bytes = pts * (int64_t)sizeof(float);
        float *old = (float *)(intptr_t)getInt(1, 1, 1, c, -15, 2);
        if (getInt(1, 1, 1, c, -15, 3) != bytes) {
            float *buffer = realloc(old, bytes > 0 ? bytes : 1);
            if (!buffer) return ERR_RAN_OUT_OF_MEMORY;
            setInt(1, 1, 1, c, -15, 2, (int64_t)(intptr_t)buffer);
            setInt(1, 1, 1, c, -15, 3, bytes);
            setInt(1, 1, 1, c, -15, 5, 0);
        }
    }
    return 0;
}

static void pressButton(int button) {
    if (button == 1) {
        digitizing = 1;
        pointsArrived = 0;
        memset(pulled, 0, sizeof(pulled));
        clock_gettime(CLOCK_MONOTONIC, &startTime);
        setInt(TIMING_NET, FLD_DIGITIZING, 1);
    } else if (button == 2) {
        digitizing = 0;
        setInt(TIMING_NET, FLD_DIGITIZING, 2);
    }
}

/* One eight-argument call: intention 1 reads the field, 2 writes it, the others ask the driver. */
static int16_t answer(int net, int dev, int mod, int chan, int group, int field, int intention,
                      int64_t iValue, double xValue, int64_t *iOut, double *xOut) {
    int64_t i = 0;
    double x = 0;
    int16_t er = 0;
    int demoNet = demoMode && net == 1;

    switch (intention) {
    case 1:
        i = getInt(net, dev, mod, chan, group, field);
        x = getDouble(net, dev, mod, chan, group, field);
        break;
    case 2:
        setNumber(net, dev, mod, chan, group, field, iValue, xValue);
        if (net == 0 && dev == 0 && mod == 1 && chan == 2 && group == -6 && field == 1) pressButton((int)iValue);
        break;
    case 4005: disableAllChannels(); break;
    case 8000: showAlerts = 1; break;
    case 8001: showAlerts = 0; break;
    case 8002: i = showAlerts; break;
    case 8003: i = demoNet; break;
    case 8004: i = demoNet && dev == 1; break;
    case 8005: i = demoNet && dev == 1 && mod == 1; break;
    case 8006: case 8007: case 8008: i = channelExists(net, dev, mod, chan); break;
    case 8009: i = demoMode ? 1 : 0; break;
    case 8010: i = demoNet ? 1 : 0; break;
    case 8011: i = demoNet && dev == 1 ? 1 : 0; break;
    case 8012: i = demoNet && dev == 1 && mod == 1 ? NUM_DEMO_CHANNELS : 0; break;
    case 8037: demoMode = (int16_t)iValue; break;
    case 8044: er = setUpDigitization(); break;
    case 8045: i = 0; break;
    default: er = ERR_INTENTION_OUT_OF_RANGE;
    }
    if (intention != 1 && intention != 2) x = (double)i;
    lastError = er;
    if (iOut) *iOut = i;
    if (xOut) *xOut = x;
    return er;
}

int16_t Load_elvoBex_Driver(int16_t reset, int16_t *driverIsInstalledOK, int16_t *numNetworks) {
    *driverIsInstalledOK = 1;
    *numNetworks = 0;
    lastError = 0;
    return 0;
}

int16_t Get_solriVik32_DLL_File_Version_And_Holler_If_Version_Is_Not_Good(
    int64_t targetVersion, int16_t showAlert, int64_t versionStr, int16_t *a, int16_t *b, int16_t *c,
    int16_t *d, int16_t *onTargetOrLater) {
    *a = 3; *b = 6; *c = 0; *d = 0;
    *onTargetOrLater = 1;
    if (versionStr) strcpy((char *)(intptr_t)versionStr, "3.6.0.0");
    return 0;
}

int16_t Get_solriVik32_System_Limitations(int16_t *settingGroups, int16_t *channelsPerModule,
    int16_t *modulesPerDevice, int16_t *devicesPerNetwork, int16_t *networks, int16_t *modulesPerSystem,
    int16_t *devicesPerSystem, int16_t *cardCages, int32_t *channelsPerSystem, int32_t *digitizeChannels,
    int64_t *flt32PtsInBuffer, int64_t *bytesInBuffer) {
    *settingGroups = 21; *channelsPerModule = 100; *modulesPerDevice = 16; *devicesPerNetwork = 16;
    *networks = 8; *modulesPerSystem = 256; *devicesPerSystem = 128; *cardCages = 8;
    *channelsPerSystem = 25600; *digitizeChannels = 256;
    *flt32PtsInBuffer = 25000000; *bytesInBuffer = 100000000;
    return 0;
}

int16_t Set_solriVik_Demo_Mode(int16_t mode) {
    demoMode = mode;
    lastError = 0;
    return 0;
}

int16_t Get_iWp_LicenseState(void) { return 0; }

int16_t Get_solriVik_Error(void) { return lastError; }

int16_t Show_ALERT_if_hit_solriVik_Error(int16_t er) {
    if (er != 0 && showAlerts) fprintf(stderr, "solriVik32 stand-in: error %d\n", er);
    return er;
}

int16_t LoadChannelAddress(int32_t *chAddr, uint8_t net, uint8_t dev, uint8_t mod, uint8_t chan) {
    *chAddr = (net << 24) | (dev << 16) | (mod << 8) | chan;
    return (int16_t)channelExists(net, dev, mod, chan);
}

void GetChannelAddress(int32_t *chAddr, int16_t *net, int16_t *dev, int16_t *mod, int16_t *chan) {
    *net = (*chAddr >> 24) & 255;
    *dev = (*chAddr >> 16) & 255;
    *mod = (*chAddr >> 8) & 255;
    *chan = *chAddr & 255;
}

#define UNPACK(a) ((a) >> 24) & 255, ((a) >> 16) & 255, ((a) >> 8) & 255, (a) & 255

int16_t SetField_int32(int32_t *chAddr, int16_t group, int16_t field, int32_t value) {
    return answer(UNPACK(*chAddr), group, field, 2, value, value, NULL, NULL);
}

int16_t SetField_int64(int32_t *chAddr, int16_t group, int16_t field, int64_t value) {
    return answer(UNPACK(*chAddr), group, field, 2, value, (double)value, NULL, NULL);
}

int64_t GetField_int64(int32_t *chAddr, int16_t group, int16_t field, int16_t *er) {
    int64_t i;
    *er = answer(UNPACK(*chAddr), group, field, 1, 0, 0, &i, NULL);
    return i;
}

int16_t SetFieldValue_solriVik(uint8_t net, uint8_t dev, uint8_t mod, uint8_t chan, int16_t group,
                               int16_t field, float value) {
    return answer(net, dev, mod, chan, group, field, 2, (int64_t)value, value, NULL, NULL);
}

int32_t solriVik_Int32_ReturnRdValue(uint8_t net, uint8_t dev, uint8_t mod, uint8_t chan, int16_t group,
                                     int16_t field, int16_t intention, int32_t value) {
    int64_t i;
    answer(net, dev, mod, chan, group, field, intention, value, value, &i, NULL);
    return (int32_t)i;
}

int32_t solriVik_int32(uint8_t net, uint8_t dev, uint8_t mod, uint8_t chan, int16_t group,
                       int16_t field, int16_t intention, int32_t value) {
    return solriVik_Int32_ReturnRdValue(net, dev, mod, chan, group, field, intention, value);
}

int16_t solriVik_WrInt32_ReturnErrCode(uint8_t net, uint8_t dev, uint8_t mod, uint8_t chan, int16_t group,
                                       int16_t field, int16_t intention, int32_t value) {
    return answer(net, dev, mod, chan, group, field, intention, value, value, NULL, NULL);
}

int64_t solriVik_Int64_ReturnRdValue(uint8_t net, uint8_t dev, uint8_t mod, uint8_t chan, int16_t group,
                                     int16_t field, int16_t intention, int64_t value) {
    int64_t i;
    answer(net, dev, mod, chan, group, field, intention, value, (double)value, &i, NULL);
    return i;
}

double solriVik_Double_ReturnRdValue(uint8_t net, uint8_t dev, uint8_t mod, uint8_t chan, int16_t group,
                                     int16_t field, int16_t intention, double value) {
    double x;
    answer(net, dev, mod, chan, group, field, intention, (int64_t)value, value, NULL, &x);
    return x;
}

/* Intention 1 copies the field's text into the caller's buffer, 2 stores the caller's text. */
int16_t solriVik_cString(uint8_t net, uint8_t dev, uint8_t mod, uint8_t chan, int16_t group,
                         int16_t field, int16_t intention, int64_t cString) {
    char *text = (char *)(intptr_t)cString;
    lastError = 0;
    if (intention == 1) {
        getString(net, dev, mod, chan, group, field, text);
    } else if (intention == 2) {
        Field *f = find(net, dev, mod, chan, group, field, 1);
        snprintf(f->s, sizeof(f->s), "%s", text);
        f->hasString = 1;
    } else {
        lastError = ERR_INTENTION_OUT_OF_RANGE;
    }
    return lastError;
}

int16_t DisableAllChannelsForDigitizing(void) {
    disableAllChannels();
    return lastError = 0;
}

int16_t Open_elvoBex_Window(int16_t type, int16_t *net, int16_t *dev, int16_t *mod, int16_t *chan,
                            int16_t *settingGroup, int16_t *field, int16_t *userPressedOk) {
    static const char *names[] = {"", "Record", "Network", "Test", "Service", "Channel Selection",
        "Field Selection", "One Field Set", "All Field Sets", "Record Timing", "Record Trigger",
        "Record Options", "Record File", "Simple Timing", "Calibration Options"};
    const char *enable = getenv("SOLRIVIK_ENABLE");
    fprintf(stderr, "solriVik32 stand-in: driver window %d (%s) opened\n", type,
            type >= 1 && type <= 14 ? names[type] : "unknown");
    if (type == 2 && enable && demoMode) {
        int on[NUM_DEMO_CHANNELS + 1] = {0};
        for (const char *p = enable; *p;) {
            char *end;
            long c = strtol(p, &end, 10);
            if (end == p) { p++; continue; }
            if (c >= 1 && c <= NUM_DEMO_CHANNELS) on[c] = 1;
            p = end;
        }
        for (int c = 1; c <= NUM_DEMO_CHANNELS; c++) setInt(1, 1, 1, c, -7, 1, on[c] ? 1 : 2);
    }
    *userPressedOk = 1;
    return lastError = 0;
}

int16_t Set_solriVik_TIMING_Parameters_32or64(double samplesPerSecond, int64_t pointsPerScan,
    int64_t numberOfScans, int16_t stripChartRecorder, int16_t saveDataOption, int16_t showAlertOnOverflow,
    int16_t switchAccurately) {
    setNumber(TIMING_NET, FLD_SAMPLE_RATE, (int64_t)samplesPerSecond, samplesPerSecond);
    setInt(TIMING_NET, FLD_PTS_PER_SCAN, pointsPerScan);
    setInt(TIMING_NET, FLD_NUM_SCANS, numberOfScans);
    setInt(TIMING_NET, FLD_SCAN_MODE, stripChartRecorder ? 1 : 2);
    setNumber(1, 0, 1, 12, -13, 4, 0, 0.0);
    return lastError = 0;
}

/* The points of one channel that the next access returns: from its last pull to the points
   arrived so far, never past the end of the scan it is in. */
static void nextSegment(int c, int64_t pts, int64_t *first, int64_t *end) {
    int64_t scanEnd = (pulled[c] / pts + 1) * pts;
    *first = pulled[c];
    *end = pointsArrived < scanEnd ? pointsArrived : scanEnd;
    if (*end < *first) *end = *first;
}

int16_t Service_All_solriVik_Digitize_Buffers_32or64(uint8_t net, int16_t *nextAccessIsTheLast,
    int16_t *nextAccessPullsToEndOfScan, int16_t *controllerIsFinished, int64_t *lastScanPulledInFull,
    int64_t *lastScanPushedInFull) {
    int64_t pts = getInt(TIMING_NET, FLD_PTS_PER_SCAN);
    int64_t total = pts * getInt(TIMING_NET, FLD_NUM_SCANS);
    int continuous = getInt(TIMING_NET, FLD_SCAN_MODE) == 1;
    int first = 0;

    *nextAccessIsTheLast = *nextAccessPullsToEndOfScan = *controllerIsFinished = 0;
    *lastScanPulledInFull = *lastScanPushedInFull = 0;
    if (!digitizing || pts <= 0) return lastError = 0;

    pointsArrived = (int64_t)(secondsSince(&startTime) * getDouble(TIMING_NET, FLD_SAMPLE_RATE));
    if (!continuous && pointsArrived > total) pointsArrived = total;

    for (int c = NUM_DEMO_CHANNELS; c >= 1; c--)
        if (channelIsDigitized(c)) first = c;
    if (first) {
        int64_t start, end;
        nextSegment(first, pts, &start, &end);
        *nextAccessPullsToEndOfScan = end > start && end % pts == 0;
        *nextAccessIsTheLast = *nextAccessPullsToEndOfScan && !continuous && end == total;
        *lastScanPulledInFull = pulled[first] / pts;
    }
    *controllerIsFinished = !continuous && pointsArrived == total;
    *lastScanPushedInFull = pointsArrived / pts;
    return lastError = 0;
}

int16_t Access_Digitized_Data_In_Ram_Buffer_32or64(int32_t *chAddr, int16_t workWithTheDriverRamBuffer,
    int64_t *bufferStart, int64_t *pointToPull_base1, int64_t *numPointsToPull, int64_t *scanNumberToPull) {
    int net = (*chAddr >> 24) & 255, dev = (*chAddr >> 16) & 255, mod = (*chAddr >> 8) & 255, c = *chAddr & 255;
    int64_t pts = getInt(TIMING_NET, FLD_PTS_PER_SCAN);
    double rate = getDouble(TIMING_NET, FLD_SAMPLE_RATE);
    int group = workWithTheDriverRamBuffer ? -15 : -16;
    int64_t start, end;

    *bufferStart = *pointToPull_base1 = *numPointsToPull = *scanNumberToPull = 0;
    if (!channelExists(net, dev, mod, c)) return lastError = ERR_CHANNEL_OUT_OF_RANGE;
    if (!digitizing || pts <= 0 || !channelIsDigitized(c)) return lastError = 0;

    float *buffer = (float *)(intptr_t)getInt(net, dev, mod, c, group, 2);
    int64_t capacity = getInt(net, dev, mod, c, group, 3) / (int64_t)sizeof(float);
    nextSegment(c, pts, &start, &end);
    for (int64_t k = start; k < end; k++) {
        int64_t n = k % pts;
        if (buffer && n < capacity) buffer[n] = (float)(c + sin(2 * M_PI * (n / rate) / 10));
    }
    pulled[c] = end;
    *bufferStart = (int64_t)(intptr_t)buffer;
    *pointToPull_base1 = start % pts + 1;
    *numPointsToPull = end - start;
    *scanNumberToPull = start / pts + 1;
    return lastError = 0;
}

void solriVik_memcopy_32or64(int64_t src, int64_t dest, int64_t numBytes) {
    if (numBytes > 0) memmove((void *)(intptr_t)dest, (const void *)(intptr_t)src, (size_t)numBytes);
}

int16_t MultiplyArrayByHammWindow_DLL(int64_t address, int16_t power) {
    float *data = (float *)(intptr_t)address;
    int n = 1 << power;
    for (int k = 0; k < n; k++) data[k] *= (float)(0.54 - 0.46 * cos(2 * M_PI * k / (n > 1 ? n - 1 : 1)));
    return 1;
}

/* Radix-2 transform of the n real points, written back as n/2 complex pairs. */
void fft_DLL(int64_t address, int16_t power) {
    float *data = (float *)(intptr_t)address;
    int n = 1 << power;
    double *re = calloc(n, sizeof(double)), *im = calloc(n, sizeof(double));
    for (int k = 0; k < n; k++) {
        int r = 0;
        for (int b = 0; b < power; b++) r |= ((k >> b) & 1) << (power - 1 - b);
        re[r] = data[k];
    }
    for (int len = 2; len <= n; len <<= 1) {
        double angle = -2 * M_PI / len;
        for (int s = 0; s < n; s += len) {
            for (int j = 0; j < len / 2; j++) {
                double wr = cos(angle * j), wi = sin(angle * j);
                int a = s + j, b = s + j + len / 2;
                double tr = re[b] * wr - im[b] * wi, ti = re[b] * wi + im[b] * wr;
                re[b] = re[a] - tr; im[b] = im[a] - ti;
                re[a] += tr; im[a] += ti;
            }
        }
    }
    for (int k = 0; k < n / 2; k++) {
        data[2 * k] = (float)re[k];
        data[2 * k + 1] = (float)im[k];
    }
    free(re);
    free(im);
}

void ComplexToMagnitudes_DLL(int64_t address, int32_t numComplexPairs) {
    float *data = (float *)(intptr_t)address;
    for (int k = 0; k < numComplexPairs; k++) data[k] = hypotf(data[2 * k], data[2 * k + 1]);
}

void CloseDriverAndReleaseDriverRam(void) {
    for (int k = 0; k < numFields; k++)
        if (store[k].group == -15 && store[k].field == 2) free((void *)(intptr_t)store[k].i);
    free(store);
    store = NULL;
    numFields = capFields = 0;
    digitizing = 0;
}
