/* Stand-in for the TWAIN data source manager (TWAINDSM.dll / twain_32.dll) and its scanners, for
 * the scanner helper Twain32.exe. DSM_Entry answers the triplets the helper sends. The sources are
 * named in TWAIN_SOURCES, separated by ';' (default "Stand-in Flatbed;Stand-in Feeder*"); a name
 * ending in '*' is a source that only scans with its own window shown, one ending in '+' a source
 * that cannot hide its window: it answers a windowless enable with check-status. A scan takes
 * TWAIN_SCAN_MS milliseconds (default 1000) after the source is enabled, then hands over one page
 * computed from the resolution, pixel type, brightness and area that were set: a 24-bit packed
 * DIB in a global block (gray and black-and-white pages as 24-bit pixels of those values). */
#include <stdint.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <time.h>

void *GlobalAlloc(unsigned int flags, size_t size);
void *GlobalLock(void *handle);
int GlobalUnlock(void *handle);

#define DG_CONTROL 0x0001
#define DG_IMAGE 0x0002
#define DAT_CAPABILITY 0x0001
#define DAT_EVENT 0x0002
#define DAT_IDENTITY 0x0003
#define DAT_PARENT 0x0004
#define DAT_PENDINGXFERS 0x0005
#define DAT_STATUS 0x0008
#define DAT_USERINTERFACE 0x0009
#define DAT_IMAGELAYOUT 0x0102
#define DAT_IMAGENATIVEXFER 0x0104
#define MSG_GET 0x0001
#define MSG_GETFIRST 0x0004
#define MSG_GETNEXT 0x0005
#define MSG_SET 0x0006
#define MSG_XFERREADY 0x0101
#define MSG_OPENDSM 0x0301
#define MSG_CLOSEDSM 0x0302
#define MSG_OPENDS 0x0401
#define MSG_CLOSEDS 0x0402
#define MSG_DISABLEDS 0x0501
#define MSG_ENABLEDS 0x0502
#define MSG_PROCESSEVENT 0x0601
#define MSG_ENDXFER 0x0701
#define MSG_RESET 0x0704
#define TWRC_SUCCESS 0
#define TWRC_FAILURE 1
#define TWRC_CHECKSTATUS 2
#define TWRC_DSEVENT 4
#define TWRC_NOTDSEVENT 5
#define TWRC_XFERDONE 6
#define TWRC_ENDOFLIST 7
#define TWCC_SUCCESS 0
#define TWCC_BADCAP 1
#define TWCC_NODS 3
#define TWCC_SEQERROR 11
#define CAP_FEEDERENABLED 0x1002
#define ICAP_PIXELTYPE 0x0101
#define ICAP_BRIGHTNESS 0x1101
#define ICAP_XRESOLUTION 0x1118
#define TWPT_BW 0
#define TWPT_GRAY 1

#pragma pack(push, 2)
typedef struct { uint16_t MajorNum, MinorNum, Language, Country; char Info[34]; } TW_VERSION;
typedef struct {
    uint32_t Id;
    TW_VERSION Version;
    uint16_t ProtocolMajor, ProtocolMinor;
    uint32_t SupportedGroups;
    char Manufacturer[34], ProductFamily[34], ProductName[34];
} TW_IDENTITY;
typedef struct { uint16_t ItemType; uint32_t Item; } TW_ONEVALUE;
typedef struct { uint16_t Cap, ConType; void *Container; } TW_CAPABILITY;
typedef struct { uint16_t ShowUI, ModalUI; void *Parent; } TW_USERINTERFACE;
typedef struct { void *Event; uint16_t Message; } TW_EVENT;
typedef struct { uint16_t Count; uint32_t EndOfJob; } TW_PENDINGXFERS;
typedef struct { uint16_t ConditionCode, Reserved; } TW_STATUS;
typedef struct { int16_t Whole; uint16_t Frac; } TW_FIX32;
typedef struct { TW_FIX32 Left, Top, Right, Bottom; } TW_FRAME;
typedef struct { TW_FRAME Frame; uint32_t DocumentNumber, PageNumber, FrameNumber; } TW_IMAGELAYOUT;
#pragma pack(pop)

#define MAX_SOURCES 8

static char sourceNames[MAX_SOURCES][34];
static int sourceNeedsUi[MAX_SOURCES];
static int sourceCount, nextSource, openSource = -1;
static int managerOpen, enabled, pageReady, pending;
static uint16_t condition;
static struct timespec enabledAt;
/* What the application set: pixel type, dpi, brightness (-1000..1000), feeder, area in inches. */
static int pixelType = 2, dpi = 100, brightness, feeder;
static double areaWidth = 8.5, areaHeight = 11.0;

static double fix32(TW_FIX32 value) { return value.Whole + value.Frac / 65536.0; }

static void load_sources(void)
{
    const char *list = getenv("TWAIN_SOURCES");
    char names[512], *name, *rest;

    strncpy(names, list != NULL ? list : "Stand-in Flatbed;Stand-in Feeder*", sizeof(names) - 1);
    names[sizeof(names) - 1] = 0;
    sourceCount = 0;
    for (name = strtok_r(names, ";", &rest); name != NULL && sourceCount < MAX_SOURCES; name = strtok_r(NULL, ";", &rest)) {
        size_t length = strlen(name);
        sourceNeedsUi[sourceCount] = length == 0 ? 0 : name[length - 1] == '*' ? 1 : name[length - 1] == '+' ? 2 : 0;
        if (sourceNeedsUi[sourceCount])
            name[--length] = 0;
        strncpy(sourceNames[sourceCount], name, 33);
        sourceCount++;
    }
}

static void describe(int index, TW_IDENTITY *identity)
{
    memset(identity, 0, sizeof(*identity));
    identity->Id = (uint32_t)index + 1;
    identity->Version.MajorNum = 1;
    strcpy(identity->Version.Info, "Stand-in scanner");
    identity->ProtocolMajor = 1;
    identity->ProtocolMinor = 9;
    identity->SupportedGroups = DG_CONTROL | DG_IMAGE;
    strcpy(identity->Manufacturer, "Stand-in");
    strcpy(identity->ProductFamily, "Stand-in scanner");
    strncpy(identity->ProductName, sourceNames[index], 33);
}

static uint16_t fail(uint16_t code) { condition = code; return TWRC_FAILURE; }

static long elapsed_ms(void)
{
    struct timespec now;
    clock_gettime(CLOCK_MONOTONIC, &now);
    return (now.tv_sec - enabledAt.tv_sec) * 1000 + (now.tv_nsec - enabledAt.tv_nsec) / 1000000;
}

/* The page: a diagonal colour gradient, lighter or darker with the brightness. */
static void *scan_page(void)
{
    int width = (int)(areaWidth * dpi + 0.5), height = (int)(areaHeight * dpi + 0.5);
    int stride = (width * 3 + 3) & ~3, x, y;
    size_t size = 40 + (size_t)stride * height;
    void *handle = GlobalAlloc(0x42, size);
    unsigned char *dib = GlobalLock(handle), *pixel;
    int32_t header[10] = {40, width, height, 0, 0, (int32_t)((size_t)stride * height), (int32_t)(dpi / 0.0254 + 0.5),
                          (int32_t)(dpi / 0.0254 + 0.5), 0, 0};

    memcpy(dib, header, sizeof(header));
    dib[12] = 1;   /* planes */
    dib[14] = 24;  /* bits per pixel */
    for (y = 0; y < height; y++) {
        pixel = dib + 40 + (size_t)y * stride;
        for (x = 0; x < width; x++, pixel += 3) {
            int r = 255 * x / (width > 1 ? width - 1 : 1), g = 255 * y / (height > 1 ? height - 1 : 1), b = 128;
            int level, c;
            int rgb[3] = {r, g, b};
            for (c = 0; c < 3; c++) {
                rgb[c] += brightness * 255 / 1000;
                rgb[c] = rgb[c] < 0 ? 0 : (rgb[c] > 255 ? 255 : rgb[c]);
            }
            level = (rgb[0] * 30 + rgb[1] * 59 + rgb[2] * 11) / 100;
            if (pixelType == TWPT_GRAY)
                rgb[0] = rgb[1] = rgb[2] = level;
            else if (pixelType == TWPT_BW)
                rgb[0] = rgb[1] = rgb[2] = level >= 128 ? 255 : 0;
            pixel[0] = (unsigned char)rgb[2];
            pixel[1] = (unsigned char)rgb[1];
            pixel[2] = (unsigned char)rgb[0];
        }
    }
    GlobalUnlock(handle);
    return handle;
}

static uint16_t set_capability(TW_CAPABILITY *capability)
{
    TW_ONEVALUE *value = GlobalLock(capability->Container);
    TW_FIX32 fix;

    if (value == NULL)
        return fail(TWCC_BADCAP);
    memcpy(&fix, &value->Item, sizeof(fix));
    switch (capability->Cap) {
    case ICAP_PIXELTYPE: pixelType = (int)value->Item; break;
    case ICAP_XRESOLUTION: dpi = (int)fix32(fix); break;
    case ICAP_BRIGHTNESS: brightness = (int)fix32(fix); break;
    case CAP_FEEDERENABLED: feeder = value->Item != 0; break;
    default: break;
    }
    return TWRC_SUCCESS;
}

uint16_t DSM_Entry(TW_IDENTITY *origin, TW_IDENTITY *destination, uint32_t group, uint16_t dataType,
                   uint16_t message, void *data)
{
    (void)origin;
    (void)destination;
    condition = TWCC_SUCCESS;
    if (dataType == DAT_PARENT && message == MSG_OPENDSM) {
        load_sources();
        managerOpen = 1;
        return TWRC_SUCCESS;
    }
    if (!managerOpen)
        return fail(TWCC_SEQERROR);
    if (dataType == DAT_STATUS && message == MSG_GET) {
        ((TW_STATUS *)data)->ConditionCode = condition;
        return TWRC_SUCCESS;
    }
    if (dataType == DAT_PARENT && message == MSG_CLOSEDSM) {
        managerOpen = 0;
        return TWRC_SUCCESS;
    }
    if (dataType == DAT_IDENTITY && (message == MSG_GETFIRST || message == MSG_GETNEXT)) {
        if (message == MSG_GETFIRST)
            nextSource = 0;
        if (nextSource >= sourceCount)
            return TWRC_ENDOFLIST;
        describe(nextSource++, data);
        return TWRC_SUCCESS;
    }
    if (dataType == DAT_IDENTITY && message == MSG_OPENDS) {
        int i;
        for (i = 0; i < sourceCount; i++)
            if (strcasecmp(sourceNames[i], ((TW_IDENTITY *)data)->ProductName) == 0) {
                openSource = i;
                describe(i, data);
                return TWRC_SUCCESS;
            }
        return fail(TWCC_NODS);
    }
    if (openSource < 0)
        return fail(TWCC_SEQERROR);
    if (dataType == DAT_IDENTITY && message == MSG_CLOSEDS) {
        openSource = -1;
        return TWRC_SUCCESS;
    }
    if (dataType == DAT_CAPABILITY && message == MSG_SET)
        return set_capability(data);
    if (dataType == DAT_IMAGELAYOUT && message == MSG_SET) {
        TW_FRAME *frame = &((TW_IMAGELAYOUT *)data)->Frame;
        areaWidth = fix32(frame->Right) - fix32(frame->Left);
        areaHeight = fix32(frame->Bottom) - fix32(frame->Top);
        return TWRC_SUCCESS;
    }
    if (dataType == DAT_USERINTERFACE && message == MSG_ENABLEDS) {
        if (sourceNeedsUi[openSource] == 1 && ((TW_USERINTERFACE *)data)->ShowUI == 0)
            return fail(TWCC_BADCAP);
        enabled = 1;
        pageReady = 0;
        pending = feeder ? 2 : 1;
        clock_gettime(CLOCK_MONOTONIC, &enabledAt);
        return sourceNeedsUi[openSource] == 2 && ((TW_USERINTERFACE *)data)->ShowUI == 0 ? TWRC_CHECKSTATUS : TWRC_SUCCESS;
    }
    if (dataType == DAT_USERINTERFACE && message == MSG_DISABLEDS) {
        enabled = 0;
        return TWRC_SUCCESS;
    }
    if (dataType == DAT_EVENT && message == MSG_PROCESSEVENT) {
        const char *scanMs = getenv("TWAIN_SCAN_MS");
        TW_EVENT *event = data;
        event->Message = 0;
        if (enabled && !pageReady && pending > 0 && elapsed_ms() >= (scanMs != NULL ? atol(scanMs) : 1000)) {
            pageReady = 1;
            event->Message = MSG_XFERREADY;
            return TWRC_DSEVENT;
        }
        return TWRC_NOTDSEVENT;
    }
    if (group == DG_IMAGE && dataType == DAT_IMAGENATIVEXFER && message == MSG_GET) {
        if (!pageReady)
            return fail(TWCC_SEQERROR);
        *(void **)data = scan_page();
        return TWRC_XFERDONE;
    }
    if (dataType == DAT_PENDINGXFERS && (message == MSG_ENDXFER || message == MSG_RESET)) {
        pending = message == MSG_RESET || pending == 0 ? 0 : pending - 1;
        pageReady = 0;
        ((TW_PENDINGXFERS *)data)->Count = (uint16_t)pending;
        return TWRC_SUCCESS;
    }
    return fail(TWCC_BADCAP);
}
