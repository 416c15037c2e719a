/* Stand-in for the PCI9603 card and its driver: a plain software card with the functions that the
   AD console program and the DA panel call, each with the signature of its Declare line in
   src/PCI9603.vb. Settings: PCI9603_CARDS (cards present, logical IDs 0 to N-1, default 1) and
   PCI9603_AD_CODES (the 12-bit code of each AD channel's input, channel 0 first, default 2048). */
#include <stdlib.h>
#include <string.h>
#include <time.h>

typedef int BOOL;

typedef struct {
    int ADMode, FirstChannel, LastChannel, Frequency, GroupInterval, LoopsOfGroup, Gains,
        InputRange, TriggerMode, TriggerType, TriggerDir, TriggerSource, TrigLevelVolt,
        TrigWindow, ClockSource, bClockOutput, GroundingMode;
} PARA_AD;
typedef struct {
    int bNotEmpty, bHalf, bDynamic_Overflow, bStatic_Overflow, bConverting, bTriggerFlag;
} STATUS_AD;
typedef struct {
    int OutputRange, Frequency, LoopCount, TriggerMode, TriggerSource, TriggerDir, bSingleOut,
        ClockSource;
} PARA_DA;
typedef struct { int SegLoopCount, SegmentSize; } SEGMENT_INFO;
typedef struct {
    int bEnable, bTrigFlag, bConverting, nCurSegNum, nCurSegAddr, nCurLoopCount, nCurSegLoopCount;
} STATUS_DA;

#define MAX_CARDS 16
#define AD_CHANNELS 4
#define AD_HALF_WORDS 4096
#define DA_CHANNELS 2
#define DA_RAM_WORDS 65536
#define MAX_SEGMENT_COUNT 64

typedef struct {
    int init, enabled, triggered, segCount;
    PARA_DA para;
    SEGMENT_INFO seg[MAX_SEGMENT_COUNT];
    double trigTime;
    unsigned short ram[DA_RAM_WORDS];
} DA_CHANNEL;

typedef struct {
    int open, adInit, adStarted, nextChannel;
    PARA_AD ad;
    double adStart;
    long long adRead;
    DA_CHANNEL da[DA_CHANNELS];
} CARD;

static CARD cards[MAX_CARDS];

static double now(void)
{
    struct timespec t;
    clock_gettime(CLOCK_MONOTONIC, &t);
    return t.tv_sec + t.tv_nsec / 1e9;
}

/* Handles are the logical ID plus one, so none of them is -1. */
static CARD *card(int hDevice)
{
    if (hDevice < 1 || hDevice > MAX_CARDS || !cards[hDevice - 1].open) return NULL;
    return &cards[hDevice - 1];
}

static DA_CHANNEL *channel(int hDevice, int nDAChannel)
{
    CARD *c = card(hDevice);
    if (!c || nDAChannel < 0 || nDAChannel >= DA_CHANNELS || !c->da[nDAChannel].init) return NULL;
    return &c->da[nDAChannel];
}

int PCI9603_CreateDevice(int DeviceLgcID)
{
    const char *n = getenv("PCI9603_CARDS");
    int present = n ? atoi(n) : 1;
    if (DeviceLgcID < 0 || DeviceLgcID >= present || DeviceLgcID >= MAX_CARDS) return -1;
    if (cards[DeviceLgcID].open) return -1;
    memset(&cards[DeviceLgcID], 0, sizeof(CARD));
    cards[DeviceLgcID].open = 1;
    return DeviceLgcID + 1;
}

BOOL PCI9603_ReleaseDevice(int hDevice)
{
    CARD *c = card(hDevice);
    if (!c) return 0;
    c->open = 0;
    return 1;
}

BOOL PCI9603_InitDeviceAD(int hDevice, PARA_AD *pADPara)
{
    CARD *c = card(hDevice);
    if (!c || pADPara->FirstChannel < 0 || pADPara->LastChannel >= AD_CHANNELS
        || pADPara->FirstChannel > pADPara->LastChannel
        || pADPara->InputRange < 0 || pADPara->InputRange > 3) return 0;
    c->ad = *pADPara;
    c->adInit = 1;
    c->adStarted = 0;
    return 1;
}

BOOL PCI9603_StartDeviceAD(int hDevice)
{
    CARD *c = card(hDevice);
    if (!c || !c->adInit) return 0;
    c->adStarted = 1;
    c->adStart = now();
    c->adRead = 0;
    c->nextChannel = c->ad.FirstChannel;
    return 1;
}

static long long words_waiting(CARD *c)
{
    if (!c->adStarted) return 0;
    return (long long)((now() - c->adStart) * c->ad.Frequency) - c->adRead;
}

BOOL PCI9603_GetDevStatusAD(int hDevice, STATUS_AD *pADStatus)
{
    CARD *c = card(hDevice);
    if (!c) return 0;
    memset(pADStatus, 0, sizeof(STATUS_AD));
    pADStatus->bHalf = words_waiting(c) >= AD_HALF_WORDS;
    pADStatus->bConverting = c->adStarted;
    return 1;
}

/* The input of each channel: its place in PCI9603_AD_CODES, or mid-scale 2048. */
static void input_codes(int codes[AD_CHANNELS])
{
    const char *s = getenv("PCI9603_AD_CODES");
    char *end;
    int i;
    for (i = 0; i < AD_CHANNELS; i++) codes[i] = 2048;
    for (i = 0; s && *s && i < AD_CHANNELS; i++) {
        long code = strtol(s, &end, 10);
        if (end != s) codes[i] = (int)(code & 0xFFF);
        s = strchr(s, ',');
        if (s) s++;
    }
}

BOOL PCI9603_ReadDeviceProAD_Half(int hDevice, int *ADBuffer, int nReadSizeWords, int *nRetSizeWords)
{
    CARD *c = card(hDevice);
    int codes[AD_CHANNELS], i;
    if (!c || !c->adStarted || nReadSizeWords < 0) return 0;
    input_codes(codes);
    for (i = 0; i < nReadSizeWords; i++) {
        ADBuffer[i] = codes[c->nextChannel];
        c->nextChannel = c->nextChannel < c->ad.LastChannel ? c->nextChannel + 1 : c->ad.FirstChannel;
    }
    c->adRead += nReadSizeWords;
    *nRetSizeWords = nReadSizeWords;
    return 1;
}

BOOL PCI9603_ReleaseDeviceAD(int hDevice)
{
    CARD *c = card(hDevice);
    if (!c) return 0;
    c->adInit = c->adStarted = 0;
    return 1;
}

BOOL PCI9603_InitDeviceDA(int hDevice, int SegmentCount, SEGMENT_INFO *SegmentInfo, PARA_DA *pADPara, int nDAChannel)
{
    CARD *c = card(hDevice);
    long total = 0;
    int i;
    if (!c || nDAChannel < 0 || nDAChannel >= DA_CHANNELS
        || SegmentCount < 1 || SegmentCount > MAX_SEGMENT_COUNT) return 0;
    for (i = 0; i < SegmentCount; i++) total += SegmentInfo[i].SegmentSize;
    if (total > DA_RAM_WORDS) return 0;
    DA_CHANNEL *d = &c->da[nDAChannel];
    d->para = *pADPara;
    memcpy(d->seg, SegmentInfo, SegmentCount * sizeof(SEGMENT_INFO));
    d->segCount = SegmentCount;
    d->init = 1;
    d->enabled = d->triggered = 0;
    return 1;
}

/* Copies between a caller's buffer and the channel's RAM, no further than the RAM's end. */
static BOOL bulk(int hDevice, short *DABuffer, int nOffsetWords, int nSizeWords, int *nRetSizeWords, int nDAChannel, int toRam)
{
    DA_CHANNEL *d = channel(hDevice, nDAChannel);
    if (!d || nOffsetWords < 0 || nOffsetWords > DA_RAM_WORDS || nSizeWords < 0) return 0;
    if (nSizeWords > DA_RAM_WORDS - nOffsetWords) nSizeWords = DA_RAM_WORDS - nOffsetWords;
    if (toRam) memcpy(d->ram + nOffsetWords, DABuffer, nSizeWords * sizeof(short));
    else memcpy(DABuffer, d->ram + nOffsetWords, nSizeWords * sizeof(short));
    *nRetSizeWords = nSizeWords;
    return 1;
}

BOOL PCI9603_WriteDeviceBulkDA(int hDevice, short *DABuffer, int nWriteOffsetWords, int nWriteSizeWords, int *nRetSizeWords, int nDAChannel)
{
    return bulk(hDevice, DABuffer, nWriteOffsetWords, nWriteSizeWords, nRetSizeWords, nDAChannel, 1);
}

BOOL PCI9603_ReadDeviceBulkDA(int hDevice, short *DABuffer, int nReadOffsetWords, int nReadSizeWords, int *nRetSizeWords, int nDAChannel)
{
    return bulk(hDevice, DABuffer, nReadOffsetWords, nReadSizeWords, nRetSizeWords, nDAChannel, 0);
}

BOOL PCI9603_EnableDeviceDA(int hDevice, int nDAChannel)
{
    DA_CHANNEL *d = channel(hDevice, nDAChannel);
    if (!d) return 0;
    d->enabled = 1;
    return 1;
}

BOOL PCI9603_DisableDeviceDA(int hDevice, int nDAChannel)
{
    DA_CHANNEL *d = channel(hDevice, nDAChannel);
    if (!d) return 0;
    d->enabled = 0;
    return 1;
}

BOOL PCI9603_SetDeviceTrigDA(int hDevice, BOOL bSetSyncTrig, int nDAChannel)
{
    DA_CHANNEL *d = channel(hDevice, nDAChannel);
    if (!d) return 0;
    d->triggered = 1;
    d->trigTime = now();
    return 1;
}

/* The segments play in order, each SegLoopCount times, and the whole sequence repeats. */
BOOL PCI9603_GetDevStatusDA(int hDevice, STATUS_DA *pDAStatus, int nDAChannel)
{
    DA_CHANNEL *d = channel(hDevice, nDAChannel);
    long long played, sequence = 0, length;
    int i, addr = 0;
    if (!d) return 0;
    memset(pDAStatus, 0, sizeof(STATUS_DA));
    pDAStatus->bEnable = d->enabled;
    pDAStatus->bTrigFlag = d->triggered;
    pDAStatus->bConverting = d->enabled && d->triggered;
    if (!d->triggered) return 1;
    for (i = 0; i < d->segCount; i++) sequence += (long long)d->seg[i].SegLoopCount * d->seg[i].SegmentSize;
    if (sequence <= 0 || d->para.Frequency <= 0) return 1;
    played = (long long)((now() - d->trigTime) * d->para.Frequency);
    pDAStatus->nCurLoopCount = (int)(played / sequence);
    played %= sequence;
    for (i = 0; i < d->segCount; i++) {
        length = (long long)d->seg[i].SegLoopCount * d->seg[i].SegmentSize;
        if (played < length) {
            pDAStatus->nCurSegNum = i;
            pDAStatus->nCurSegAddr = addr;
            pDAStatus->nCurSegLoopCount = (int)(played / d->seg[i].SegmentSize);
            break;
        }
        played -= length;
        addr += d->seg[i].SegmentSize;
    }
    return 1;
}

BOOL PCI9603_ReleaseDeviceDA(int hDevice, int nDAChannel)
{
    DA_CHANNEL *d = channel(hDevice, nDAChannel);
    if (!d) return 0;
    d->init = d->enabled = d->triggered = 0;
    return 1;
}
