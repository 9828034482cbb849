/*
 * Stand-in for the TWAIN data source manager twain_32.dll with one scanner behind it, in C because
 * it replaces a native Windows DLL; it also answers the kernel32 (GlobalLock, GlobalUnlock) and
 * user32 (GetMessagePos, GetMessageTime) calls 013 openTwain makes. openTwain reaches it under
 * Mono through the <dllmap> entries in openTwain.dll.config.
 *
 * DSM_Entry serves the triplets openTwain sends: open and close of the manager and of the one
 * source ("stand-in scanner"), its identity, the capabilities openTwain reads and sets, enable and
 * disable, an XFERREADY event (CLOSEDSOK after a settings-only enable) on the next ProcessEvent, with a
 * message posted to the parent window at enable so that the application's pump passes one on, the
 * image information of a small colour page, its native transfer (a packed DIB) or file transfer
 * (a BMP file, the one format it offers), and the end of the transfer. Structures are the TWAIN
 * specification's, two-byte packed. A failed call leaves a condition code that DAT_STATUS reads.
 * Each application that opens the manager gets its own session. Handles are plain pointers, so
 * GlobalLock returns the handle itself.
 */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>
#include <X11/Xlib.h>

/* return codes */
#define RC_SUCCESS 0
#define RC_FAILURE 1
#define RC_DSEVENT 4
#define RC_NOTDSEVENT 5
#define RC_XFERDONE 6
#define RC_ENDOFLIST 7
/* condition codes */
#define CC_SUCCESS 0
#define CC_NODS 3
#define CC_MAXCONNECTIONS 4
#define CC_BADPROTOCOL 9
#define CC_BADVALUE 10
#define CC_SEQERROR 11
#define CC_CAPUNSUPPORTED 13
#define CC_CAPBADOPERATION 14
#define CC_FILEWRITEERROR 22
/* groups, data argument types, messages */
#define DG_CONTROL 1
#define DG_IMAGE 2
#define DAT_CAPABILITY 1
#define DAT_EVENT 2
#define DAT_IDENTITY 3
#define DAT_PARENT 4
#define DAT_PENDINGXFERS 5
#define DAT_SETUPFILEXFER 7
#define DAT_STATUS 8
#define DAT_USERINTERFACE 9
#define DAT_CUSTOMDSDATA 12
#define DAT_IMAGEINFO 0x101
#define DAT_IMAGENATIVEXFER 0x104
#define DAT_IMAGEFILEXFER 0x105
#define MSG_NULL 0
#define MSG_GET 1
#define MSG_GETCURRENT 2
#define MSG_GETDEFAULT 3
#define MSG_GETFIRST 4
#define MSG_GETNEXT 5
#define MSG_SET 6
#define MSG_RESET 7
#define MSG_QUERYSUPPORT 8
#define MSG_XFERREADY 0x101
#define MSG_CLOSEDSOK 0x103
#define MSG_OPENDSM 0x301
#define MSG_CLOSEDSM 0x302
#define MSG_OPENDS 0x401
#define MSG_CLOSEDS 0x402
#define MSG_USERSELECT 0x403
#define MSG_DISABLEDS 0x501
#define MSG_ENABLEDS 0x502
#define MSG_ENABLEDSUIONLY 0x503
#define MSG_PROCESSEVENT 0x601
#define MSG_ENDXFER 0x701
#define MSG_STOPFEEDER 0x702
/* containers, item types, capabilities */
#define TWON_ENUMERATION 4
#define TWON_ONEVALUE 5
#define TWTY_INT16 1
#define TWTY_INT32 2
#define TWTY_UINT16 4
#define TWTY_BOOL 6
#define CAP_XFERCOUNT 0x0001
#define ICAP_XFERMECH 0x0103
#define CAP_INDICATORS 0x100B
#define CAP_UICONTROLLABLE 0x100E
#define CAP_DEVICEONLINE 0x100F
#define CAP_ENABLEDSUIONLY 0x1013
#define CAP_CUSTOMDSDATA 0x1015
#define ICAP_IMAGEFILEFORMAT 0x110C
#define ICAP_AUTOMATICBORDERDETECTION 0x1150
#define TWFF_BMP 2
#define TWSX_NATIVE 0
#define TWSX_FILE 1

#pragma pack(push, 2)
typedef struct { uint16_t MajorNum, MinorNum, Language, Country; char Info[34]; } TW_VERSION;
typedef struct {
    uint32_t Id; TW_VERSION Version; uint16_t ProtocolMajor, ProtocolMinor; uint32_t SupportedGroups;
    char Manufacturer[34], ProductFamily[34], ProductName[34];
} TW_IDENTITY;
typedef struct { void *pEvent; uint16_t TWMessage; } TW_EVENT;
typedef struct { uint16_t Cap, ConType; void *hContainer; } TW_CAPABILITY;
typedef struct { uint32_t InfoLength; void *hData; } TW_CUSTOMDSDATA;
typedef struct { int16_t ShowUI, ModalUI; void *hParent; } TW_USERINTERFACE;
typedef struct { uint16_t Count; uint32_t EOJ; } TW_PENDINGXFERS;
typedef struct { char FileName[256]; uint16_t Format; int16_t VRefNum; } TW_SETUPFILEXFER;
typedef struct { uint16_t ConditionCode, Reserved; } TW_STATUS;
typedef struct { int16_t Whole; uint16_t Frac; } TW_FIX32;
typedef struct {
    TW_FIX32 XResolution, YResolution; int32_t ImageWidth, ImageLength; int16_t SamplesPerPixel;
    int16_t BitsPerSample[8]; int16_t BitsPerPixel, Planar, PixelType; uint16_t Compression;
} TW_IMAGEINFO;
#pragma pack(pop)

#define PAGE_W 64
#define PAGE_H 48
#define PAGE_STRIDE (PAGE_W * 3)
#define DIB_HEADER 40

static const TW_IDENTITY scanner = {
    1, {1, 0, 13, 1, "1.0"}, 1, 9, DG_CONTROL | DG_IMAGE,
    "Clinic suite", "Stand-in", "stand-in scanner"
};

/* One session per application that opened the manager, found by the Id the manager gave it. */
struct session {
    uint32_t app;
    int ds_open, ds_enabled;
    uint16_t pending_event, pages;
    int16_t xfer_count;
    uint16_t xfer_mech, file_format, indicators, border;
    char custom_data[256];
    uint32_t custom_len;
    char setup_file[256];
};
#define MAX_SESSIONS 64
static struct session sessions[MAX_SESSIONS];
static uint32_t next_app = 1;
static uint16_t last_cc;

static struct session *find(uint32_t app)
{
    for (int i = 0; app && i < MAX_SESSIONS; i++) if (sessions[i].app == app) return &sessions[i];
    return NULL;
}

static uint16_t fail(uint16_t cc) { last_cc = cc; return RC_FAILURE; }

/* The page: white paper, a dark frame and three grey lines of "text"; rows bottom-up as in a DIB. */
static void page_pixels(unsigned char *bits)
{
    for (int y = 0; y < PAGE_H; y++)
        for (int x = 0; x < PAGE_W; x++) {
            int top = PAGE_H - 1 - y;
            unsigned char v = 255;
            if (x < 2 || y < 2 || x >= PAGE_W - 2 || y >= PAGE_H - 2) v = 0;
            else if (x >= 8 && x < 56 && (top == 12 || top == 22 || top == 32)) v = 96;
            memset(bits + y * PAGE_STRIDE + x * 3, v, 3);
        }
}

static void put32(unsigned char *p, uint32_t v) { memcpy(p, &v, 4); }
static void put16(unsigned char *p, uint16_t v) { memcpy(p, &v, 2); }

/* BITMAPINFOHEADER for the page, 24 bits, no compression, 100 dpi (3937 pixels per metre). */
static void dib_header(unsigned char *h)
{
    memset(h, 0, DIB_HEADER);
    put32(h, DIB_HEADER); put32(h + 4, PAGE_W); put32(h + 8, PAGE_H);
    put16(h + 12, 1); put16(h + 14, 24); put32(h + 20, PAGE_STRIDE * PAGE_H);
    put32(h + 24, 3937); put32(h + 28, 3937);
}

static void *one_value(uint16_t type, int32_t value)
{
    unsigned char *c = malloc(6);
    put16(c, type); put32(c + 2, (uint32_t)value);
    return c;
}

static void *enumeration(const uint16_t *items, uint32_t n, uint32_t current)
{
    unsigned char *c = malloc(14 + 2 * n);
    put16(c, TWTY_UINT16); put32(c + 2, n); put32(c + 6, current); put32(c + 10, 0);
    for (uint32_t i = 0; i < n; i++) put16(c + 14 + 2 * i, items[i]);
    return c;
}

static uint16_t capability(struct session *s, uint16_t msg, TW_CAPABILITY *cap)
{
    static const uint16_t mechs[] = {TWSX_NATIVE, TWSX_FILE}, formats[] = {TWFF_BMP};
    uint16_t type; int32_t value; int settable = 1;
    switch (cap->Cap) {
    case CAP_XFERCOUNT: type = TWTY_INT16; value = s->xfer_count; break;
    case ICAP_XFERMECH: type = TWTY_UINT16; value = s->xfer_mech; break;
    case ICAP_IMAGEFILEFORMAT: type = TWTY_UINT16; value = s->file_format; break;
    case CAP_INDICATORS: type = TWTY_BOOL; value = s->indicators; break;
    case ICAP_AUTOMATICBORDERDETECTION: type = TWTY_BOOL; value = s->border; break;
    case CAP_UICONTROLLABLE: case CAP_DEVICEONLINE: case CAP_ENABLEDSUIONLY: case CAP_CUSTOMDSDATA:
        type = TWTY_BOOL; value = 1; settable = 0; break;
    default: return fail(CC_CAPUNSUPPORTED);
    }
    switch (msg) {
    case MSG_GET:
        if (cap->Cap == ICAP_XFERMECH) { cap->ConType = TWON_ENUMERATION; cap->hContainer = enumeration(mechs, 2, s->xfer_mech); return RC_SUCCESS; }
        if (cap->Cap == ICAP_IMAGEFILEFORMAT) { cap->ConType = TWON_ENUMERATION; cap->hContainer = enumeration(formats, 1, 0); return RC_SUCCESS; }
        /* fall through: the other capabilities have a single value */
        __attribute__((fallthrough));
    case MSG_GETCURRENT: case MSG_GETDEFAULT: case MSG_RESET:
        cap->ConType = TWON_ONEVALUE; cap->hContainer = one_value(type, value); return RC_SUCCESS;
    case MSG_QUERYSUPPORT:
        cap->ConType = TWON_ONEVALUE; cap->hContainer = one_value(TWTY_INT32, settable ? 31 : 29); return RC_SUCCESS;
    case MSG_SET: {
        if (!settable) return fail(CC_CAPBADOPERATION);
        if (s->ds_enabled) return fail(CC_SEQERROR);
        if (cap->ConType != TWON_ONEVALUE || !cap->hContainer) return fail(CC_BADVALUE);
        int32_t v; memcpy(&v, (unsigned char *)cap->hContainer + 2, 4);
        switch (cap->Cap) {
        case CAP_XFERCOUNT: if ((int16_t)v == 0) return fail(CC_BADVALUE); s->xfer_count = (int16_t)v; break;
        case ICAP_XFERMECH: if ((uint16_t)v != TWSX_NATIVE && (uint16_t)v != TWSX_FILE) return fail(CC_BADVALUE); s->xfer_mech = (uint16_t)v; break;
        case ICAP_IMAGEFILEFORMAT: if ((uint16_t)v != TWFF_BMP) return fail(CC_BADVALUE); s->file_format = (uint16_t)v; break;
        case CAP_INDICATORS: s->indicators = (uint16_t)v != 0; break;
        case ICAP_AUTOMATICBORDERDETECTION: s->border = (uint16_t)v != 0; break;
        }
        return RC_SUCCESS;
    }
    }
    return fail(CC_BADPROTOCOL);
}

/* A source with an event to report posts a message to the parent window given at enable, so that the
 * application's message filter runs and passes it on in MSG_PROCESSEVENT. Under Mono that window is an
 * X window, and a posted message is a ClientMessage of the atom _SWF_PostMessageAtom carrying the
 * window's handle and the message (WM_NULL here). Without a display nothing is posted. */
static void post_to_parent(void *parent)
{
    static Display *display;
    if (!display && !(display = XOpenDisplay(NULL))) return;
    XEvent ev;
    memset(&ev, 0, sizeof ev);
    ev.xclient.type = ClientMessage; ev.xclient.window = (Window)parent; ev.xclient.format = 32;
    ev.xclient.message_type = XInternAtom(display, "_SWF_PostMessageAtom", False);
    ev.xclient.data.l[0] = (long)parent;
    XSendEvent(display, (Window)parent, False, NoEventMask, &ev);
    XFlush(display);
}

static void backslashes_to_slashes(char *s) { for (; *s; s++) if (*s == '\\') *s = '/'; }

static uint16_t write_bmp(const char *name)
{
    unsigned char file[14], header[DIB_HEADER], bits[PAGE_STRIDE * PAGE_H];
    uint32_t offset = 14 + DIB_HEADER;
    file[0] = 'B'; file[1] = 'M';
    put32(file + 2, offset + sizeof bits); put32(file + 6, 0); put32(file + 10, offset);
    dib_header(header); page_pixels(bits);
    FILE *f = fopen(name, "wb");
    if (!f) return fail(CC_FILEWRITEERROR);
    int ok = fwrite(file, 1, 14, f) == 14 && fwrite(header, 1, DIB_HEADER, f) == DIB_HEADER
          && fwrite(bits, 1, sizeof bits, f) == sizeof bits;
    if (fclose(f) != 0 || !ok) return fail(CC_FILEWRITEERROR);
    return RC_XFERDONE;
}

static uint16_t control(TW_IDENTITY *origin, uint16_t dat, uint16_t msg, void *data)
{
    struct session *s = find(origin->Id);
    switch (dat) {
    case DAT_PARENT:
        if (msg == MSG_OPENDSM) {
            if (find(origin->Id)) return fail(CC_SEQERROR);
            struct session *n = NULL;
            for (int i = 0; i < MAX_SESSIONS && !n; i++) if (!sessions[i].app) n = &sessions[i];
            if (!n) return fail(CC_MAXCONNECTIONS);
            memset(n, 0, sizeof *n);
            n->app = origin->Id = next_app++;
            n->xfer_count = -1; n->xfer_mech = TWSX_NATIVE; n->file_format = TWFF_BMP; n->indicators = 1;
            strcpy(n->setup_file, "TWAIN.TMP");
            return RC_SUCCESS;
        }
        if (msg == MSG_CLOSEDSM) {
            if (!s || s->ds_open) return fail(CC_SEQERROR);
            s->app = 0; return RC_SUCCESS;
        }
        break;
    case DAT_IDENTITY: {
        TW_IDENTITY *id = data;
        if (!s) return fail(CC_SEQERROR);
        switch (msg) {
        case MSG_GETDEFAULT: case MSG_USERSELECT: *id = scanner; return RC_SUCCESS;
        case MSG_GETFIRST: *id = scanner; return RC_SUCCESS;
        case MSG_GETNEXT: last_cc = CC_NODS; return RC_ENDOFLIST;
        case MSG_OPENDS:
            if (s->ds_open) return fail(CC_SEQERROR);
            if (id->ProductName[0] && strncmp(id->ProductName, scanner.ProductName, 34) != 0) return fail(CC_NODS);
            *id = scanner; s->ds_open = 1; return RC_SUCCESS;
        case MSG_CLOSEDS:
            if (!s->ds_open || s->ds_enabled) return fail(CC_SEQERROR);
            s->ds_open = 0; s->pages = 0; s->pending_event = MSG_NULL; return RC_SUCCESS;
        }
        break;
    }
    case DAT_STATUS:
        if (msg == MSG_GET) { ((TW_STATUS *)data)->ConditionCode = last_cc; last_cc = CC_SUCCESS; return RC_SUCCESS; }
        break;
    }
    if (!s || !s->ds_open) return fail(CC_SEQERROR);
    switch (dat) {
    case DAT_CAPABILITY:
        return capability(s, msg, data);
    case DAT_CUSTOMDSDATA: {
        TW_CUSTOMDSDATA *cd = data;
        if (msg == MSG_GET) {
            char *copy = calloc(1, s->custom_len + 1);
            memcpy(copy, s->custom_data, s->custom_len);
            cd->hData = copy; cd->InfoLength = s->custom_len; return RC_SUCCESS;
        }
        if (msg == MSG_SET) {
            if (cd->InfoLength > sizeof s->custom_data) return fail(CC_BADVALUE);
            memcpy(s->custom_data, cd->hData, cd->InfoLength); s->custom_len = cd->InfoLength; return RC_SUCCESS;
        }
        break;
    }
    case DAT_USERINTERFACE:
        if (msg == MSG_ENABLEDS || msg == MSG_ENABLEDSUIONLY) {
            if (s->ds_enabled) return fail(CC_SEQERROR);
            s->ds_enabled = 1;
            s->pending_event = msg == MSG_ENABLEDS ? MSG_XFERREADY : MSG_CLOSEDSOK;
            s->pages = msg == MSG_ENABLEDS ? 1 : 0;
            post_to_parent(((TW_USERINTERFACE *)data)->hParent);
            return RC_SUCCESS;
        }
        if (msg == MSG_DISABLEDS) {
            if (!s->ds_enabled) return fail(CC_SEQERROR);
            s->ds_enabled = 0; s->pending_event = MSG_NULL; return RC_SUCCESS;
        }
        break;
    case DAT_EVENT:
        if (msg == MSG_PROCESSEVENT) {
            TW_EVENT *ev = data;
            ev->TWMessage = MSG_NULL;
            if (!s->ds_enabled || s->pending_event == MSG_NULL) return RC_NOTDSEVENT;
            ev->TWMessage = s->pending_event; s->pending_event = MSG_NULL;
            return RC_DSEVENT;
        }
        break;
    case DAT_PENDINGXFERS: {
        TW_PENDINGXFERS *px = data;
        if (msg == MSG_ENDXFER) { if (s->pages > 0) s->pages--; }
        else if (msg == MSG_RESET) s->pages = 0;
        else if (msg != MSG_GET && msg != MSG_STOPFEEDER) break;
        px->Count = s->pages; px->EOJ = 0; return RC_SUCCESS;
    }
    case DAT_SETUPFILEXFER: {
        TW_SETUPFILEXFER *sf = data;
        if (msg == MSG_SET) {
            if (sf->Format != TWFF_BMP) return fail(CC_BADVALUE);
            memcpy(s->setup_file, sf->FileName, sizeof s->setup_file); s->setup_file[255] = 0;
            backslashes_to_slashes(s->setup_file); return RC_SUCCESS;
        }
        if (msg == MSG_GET || msg == MSG_GETDEFAULT || msg == MSG_RESET) {
            memcpy(sf->FileName, s->setup_file, sizeof sf->FileName); sf->Format = TWFF_BMP; sf->VRefNum = 0;
            return RC_SUCCESS;
        }
        break;
    }
    }
    return fail(CC_BADPROTOCOL);
}

static uint16_t image(struct session *s, uint16_t dat, uint16_t msg, void *data)
{
    if (!s || !s->ds_open || !s->ds_enabled || s->pages == 0 || s->pending_event != MSG_NULL) return fail(CC_SEQERROR);
    if (msg != MSG_GET) return fail(CC_BADPROTOCOL);
    switch (dat) {
    case DAT_IMAGEINFO: {
        TW_IMAGEINFO *ii = data;
        memset(ii, 0, sizeof *ii);
        ii->XResolution.Whole = ii->YResolution.Whole = 100;
        ii->ImageWidth = PAGE_W; ii->ImageLength = PAGE_H;
        ii->SamplesPerPixel = 3; ii->BitsPerSample[0] = ii->BitsPerSample[1] = ii->BitsPerSample[2] = 8;
        ii->BitsPerPixel = 24; ii->PixelType = 2; /* RGB, chunky, uncompressed */
        return RC_SUCCESS;
    }
    case DAT_IMAGENATIVEXFER: {
        unsigned char *dib = malloc(DIB_HEADER + PAGE_STRIDE * PAGE_H);
        dib_header(dib); page_pixels(dib + DIB_HEADER);
        *(void **)data = dib;
        return RC_XFERDONE;
    }
    case DAT_IMAGEFILEXFER:
        return write_bmp(s->setup_file);
    }
    return fail(CC_BADPROTOCOL);
}

uint16_t DSM_Entry(TW_IDENTITY *origin, TW_IDENTITY *dest, uint32_t dg, uint16_t dat, uint16_t msg, void *data)
{
    (void)dest;
    if (dg == DG_CONTROL) return control(origin, dat, msg, data);
    if (dg == DG_IMAGE) return image(find(origin->Id), dat, msg, data);
    return fail(CC_BADPROTOCOL);
}

void *GlobalLock(void *handle) { return handle; }
int GlobalUnlock(void *handle) { (void)handle; return 0; }
/* No pointer position is kept here: the message came at (0, 0). */
int GetMessagePos(void) { return 0; }

int GetMessageTime(void)
{
    struct timespec t;
    clock_gettime(CLOCK_MONOTONIC, &t);
    return (int)(t.tv_sec * 1000 + t.tv_nsec / 1000000);
}
