/*
 * Stand-in for the native driver library ftMscLibEx.dll and the controllers behind it.
 * It is NOT the driver: it simulates, in memory and per process, the ports named by the
 * environment variable FTMSCLIB_PORTS (for example "COM3:USB;COM4:USB;COM7:BT") and one
 * controller with device ids 0..9 at each open port. It exports, with C names and cdecl, the
 * functions that API.FtMscLibExBase declares, plus the Sim* functions at the end, which play
 * the physical side (inputs, counters, buttons, outputs) for tests; the library never calls those.
 * Built by gcc as libftMscLibEx.so beside the assembly that loads it (stubs/ftMscLibEx.targets).
 */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#define FTERR_NO_ERROR 0u
#define ERR_PORT_NOT_FOUND 0xE0001201u
#define ERR_PORT_OPEN 0xE0001202u
#define ERR_HANDLE 0xE0001203u
#define ERR_RANGE 0xE0001204u
#define ERR_TRANSFER_RUNNING 0xE0001205u
#define ERR_TRANSFER_STOPPED 0xE0001206u
#define ERR_IS_MOTOR 0xE0001207u
#define ERR_NOT_MOTOR 0xE0001208u
#define ERR_NO_SLOT 0xE0001209u
#define ERR_LIB_IS_INIT 0xE0001286u
#define ERR_LIB_NOT_INIT 0xE0001287u

#define LNG_ENGLISH 0u
#define SELECT_ALL 0
#define SELECT_USB 2
#define SELECT_BT 4

#define LIB_VERSION ((1u << 24) | (5u << 16) | (2u << 8))
#define MAX_DEVICES 8
#define MAX_PORTS 16
#define NAME_LEN 64
#define DEV_IDS 10
#define MAX_DUTY 512
#define MOTOR_NOT_USED 255

static const struct { uint32_t code; const char *text; } errors[] = {
    {FTERR_NO_ERROR, "No error"},
    {ERR_PORT_NOT_FOUND, "Port not found"},
    {ERR_PORT_OPEN, "Port is already open"},
    {ERR_HANDLE, "Handle is not open"},
    {ERR_RANGE, "Parameter out of range"},
    {ERR_TRANSFER_RUNNING, "Transfer area is already running"},
    {ERR_TRANSFER_STOPPED, "Transfer area is not running"},
    {ERR_IS_MOTOR, "Output is configured as motor"},
    {ERR_NOT_MOTOR, "Motor is configured as outputs"},
    {ERR_NO_SLOT, "Too many open devices"},
    {ERR_LIB_IS_INIT, "Library is already initialized"},
    {ERR_LIB_NOT_INIT, "Library is not initialized"},
};

typedef void (*CBUniChanged)(uint32_t devId, uint32_t ioId, uint32_t value, uint32_t overrun,
                             uint8_t mode, int digital, size_t context);
typedef void (*CBCntInChanged)(uint32_t devId, uint32_t cntId, int state, size_t context);
typedef void (*CBCounterChanged)(uint32_t devId, uint32_t cntId, uint32_t count, short mode,
                                 size_t context);
typedef void (*CBButtonChanged)(uint32_t devId, uint32_t buttonId, uint32_t duration,
                                int pressed, size_t context);
typedef void (*CBCounterResetted)(uint32_t devId, uint32_t cntId);
typedef void (*CBMotorExReached)(uint32_t devId, uint32_t mtrIdx);

static CBUniChanged cbUniChanged;
static CBCntInChanged cbCntInChanged;
static CBCounterChanged cbCounterChanged;
static CBButtonChanged cbButtonChanged;
static CBCounterResetted cbCounterResetted;
static CBMotorExReached cbMotorExReached;

/* A motor command: the motors it drives (bit n = motor Mn+1) and the pulses still to count on
 * the counter of its main motor; it runs while remaining is above 0. */
typedef struct { unsigned motors; int remaining; } MotorCmd;

typedef struct {
    int duty[8];
    int isMotor[4];
    uint8_t uniMode[8];
    int uniDigital[8], uniLevel[8];
    int cntMode[4], cntLevel[4];
    uint16_t count[4];
    uint32_t maskUni, maskCntIn, maskCounter;
    int button[8];
    MotorCmd cmd[4];
} Controller;

typedef struct {
    uint32_t hdl;
    int transfer;
    char port[NAME_LEN];
    Controller ctrl[DEV_IDS];
} Device;

static int libInit;
static uint32_t nextHandle = 1;
static Device devices[MAX_DEVICES];
static char selected[MAX_PORTS][NAME_LEN];
static int selectedCount;

static void copyText(char *buff, uint32_t maxLen, const char *text) {
    if (buff == NULL || maxLen == 0) return;
    snprintf(buff, maxLen, "%s", text);
}

/* Reads FTMSCLIB_PORTS; keeps the ports whose type fits selectMode in names, returns how many.
 * With names NULL it only looks for the port called find and returns 1 if it is listed. */
static int readPorts(int selectMode, char names[][NAME_LEN], const char *find) {
    const char *env = getenv("FTMSCLIB_PORTS");
    char list[1024], *save = NULL, *entry;
    int n = 0;
    if (env == NULL) return 0;
    snprintf(list, sizeof list, "%s", env);
    for (entry = strtok_r(list, ";", &save); entry != NULL; entry = strtok_r(NULL, ";", &save)) {
        char *type = strchr(entry, ':');
        int mode;
        if (type == NULL) continue;
        *type++ = '\0';
        if (strcmp(type, "USB") == 0) mode = SELECT_USB;
        else if (strcmp(type, "BT") == 0) mode = SELECT_BT;
        else continue;
        if (find != NULL) {
            if (strcmp(entry, find) == 0) return 1;
        } else if ((selectMode == SELECT_ALL || selectMode == mode) && n < MAX_PORTS) {
            snprintf(names[n++], NAME_LEN, "%s", entry);
        }
    }
    return n;
}

static Device *findDevice(uint32_t hdl) {
    int i;
    if (hdl == 0) return NULL;
    for (i = 0; i < MAX_DEVICES; i++)
        if (devices[i].hdl == hdl) return &devices[i];
    return NULL;
}

/* The controller devId at an open handle; with needTransfer its transfer area must run. */
static uint32_t controller(uint32_t hdl, int devId, int needTransfer, Device **dev, Controller **c) {
    *dev = findDevice(hdl);
    if (*dev == NULL) return ERR_HANDLE;
    if (devId < 0 || devId >= DEV_IDS) return ERR_RANGE;
    if (needTransfer && !(*dev)->transfer) return ERR_TRANSFER_STOPPED;
    *c = &(*dev)->ctrl[devId];
    return FTERR_NO_ERROR;
}

#define CONTROLLER(needTransfer) \
    Device *dev; Controller *c; \
    uint32_t err = controller(fthdl, devId, needTransfer, &dev, &c); \
    (void)dev; (void)c; \
    if (err != FTERR_NO_ERROR) return err;

static void resetController(Controller *c) {
    memset(c, 0, sizeof *c);
    c->maskUni = 0xFF;
    c->maskCntIn = 0xF;
    c->maskCounter = 0xF;
}

static uint32_t serialOf(const char *port, int devId) {
    uint32_t h = 5381;
    while (*port) h = h * 33 + (unsigned char)*port++;
    return h % 90000000u + 10000000u + (uint32_t)devId;
}

static uint32_t firmwareOf(int devId) { return (1u << 24) | (30u << 16) | (uint32_t)devId; }

static void versionText(uint32_t v, char *buff, uint32_t maxLen) {
    char text[32];
    snprintf(text, sizeof text, "%u.%u.%u.%u", v >> 24, (v >> 16) & 0xFF, (v >> 8) & 0xFF, v & 0xFF);
    copyText(buff, maxLen, text);
}

/* ---- library ---- */
uint32_t ftxInitLib(void) {
    if (libInit) return ERR_LIB_IS_INIT;
    libInit = 1;
    return FTERR_NO_ERROR;
}

uint32_t ftxCloseAllDevices(void);

uint32_t ftxCloseLib(void) {
    if (!libInit) return ERR_LIB_NOT_INIT;
    ftxCloseAllDevices();
    libInit = 0;
    return FTERR_NO_ERROR;
}

uint32_t ftxIsLibInit(void) { return libInit ? ERR_LIB_IS_INIT : ERR_LIB_NOT_INIT; }

uint32_t ftxGetLibVersion(void) { return LIB_VERSION; }

uint32_t ftxGetLibVersionStr(char *buff, uint32_t len) {
    versionText(LIB_VERSION, buff, len);
    return FTERR_NO_ERROR;
}

uint32_t ftxGetLibErrorString(uint32_t errCode, uint32_t typ, char *buff, uint32_t maxLen) {
    size_t i;
    copyText(buff, maxLen, "");
    if (typ != LNG_ENGLISH || buff == NULL || maxLen == 0) return 0;
    for (i = 0; i < sizeof errors / sizeof errors[0]; i++) {
        if (errors[i].code == errCode) {
            copyText(buff, maxLen, errors[i].text);
            return (uint32_t)strlen(buff);
        }
    }
    return 0;
}

/* ---- ports and connections ---- */
uint32_t GetAvailableComPorts(int selectMode) {
    selectedCount = readPorts(selectMode, selected, NULL);
    return (uint32_t)selectedCount;
}

uint32_t EnumComPorts(uint32_t idx, char *comstr, uint32_t len) {
    if (idx >= (uint32_t)selectedCount) return ERR_RANGE;
    copyText(comstr, len, selected[idx]);
    return FTERR_NO_ERROR;
}

uint32_t ftxOpenComDevice(const char *comStr, uint32_t bdr, uint32_t *ftError) {
    int i, slot = -1, d;
    (void)bdr;
    *ftError = FTERR_NO_ERROR;
    if (!libInit) { *ftError = ERR_LIB_NOT_INIT; return 0; }
    if (comStr == NULL || !readPorts(SELECT_ALL, NULL, comStr)) { *ftError = ERR_PORT_NOT_FOUND; return 0; }
    for (i = 0; i < MAX_DEVICES; i++) {
        if (devices[i].hdl == 0) { if (slot < 0) slot = i; }
        else if (strcmp(devices[i].port, comStr) == 0) { *ftError = ERR_PORT_OPEN; return 0; }
    }
    if (slot < 0) { *ftError = ERR_NO_SLOT; return 0; }
    memset(&devices[slot], 0, sizeof devices[slot]);
    snprintf(devices[slot].port, NAME_LEN, "%s", comStr);
    for (d = 0; d < DEV_IDS; d++) resetController(&devices[slot].ctrl[d]);
    devices[slot].hdl = nextHandle++;
    return devices[slot].hdl;
}

uint32_t ftxOpenComDeviceNr(uint32_t comNr, uint32_t bdr, uint32_t *ftError) {
    char name[NAME_LEN];
    snprintf(name, sizeof name, "COM%u", comNr);
    return ftxOpenComDevice(name, bdr, ftError);
}

uint32_t ftxCloseDevice(uint32_t fthdl) {
    Device *dev = findDevice(fthdl);
    if (dev == NULL) return ERR_HANDLE;
    dev->transfer = 0;
    dev->hdl = 0;
    return FTERR_NO_ERROR;
}

uint32_t ftxCloseAllDevices(void) {
    int i;
    for (i = 0; i < MAX_DEVICES; i++) ftxCloseDevice(devices[i].hdl);
    return FTERR_NO_ERROR;
}

uint32_t ftxIsHandleValid(uint32_t fthdl) { return findDevice(fthdl) ? FTERR_NO_ERROR : ERR_HANDLE; }

uint32_t GetComStatus(uint32_t fthdl) { return findDevice(fthdl) ? 1 : 0; }

/* ---- device information ---- */
enum { MANUFACTURER, SHORT_NAME, LONG_NAME, FIRMWARE, SERIAL, DEV_NAME, HARDWARE, DLL };

static uint32_t deviceText(uint32_t fthdl, int devId, char *buff, uint32_t maxLen, int what) {
    char text[128];
    CONTROLLER(0)
    switch (what) {
    case MANUFACTURER: snprintf(text, sizeof text, "Stand-in Controls"); break;
    case SHORT_NAME: snprintf(text, sizeof text, "SIM-%d", devId); break;
    case LONG_NAME: snprintf(text, sizeof text, "Simulated controller %d at %s", devId, dev->port); break;
    case FIRMWARE: versionText(firmwareOf(devId), text, sizeof text); break;
    case SERIAL: snprintf(text, sizeof text, "%u", serialOf(dev->port, devId)); break;
    case DEV_NAME:
        if (devId == 0) snprintf(text, sizeof text, "Master");
        else snprintf(text, sizeof text, "Extension %d", devId);
        break;
    case HARDWARE: snprintf(text, sizeof text, "HW 1.%d", devId); break;
    default: versionText(LIB_VERSION, text, sizeof text); break;
    }
    copyText(buff, maxLen, text);
    return FTERR_NO_ERROR;
}

static uint32_t masterText(uint32_t fthdl, char *buff, uint32_t maxLen, int what) {
    return deviceText(fthdl, 0, buff, maxLen, what);
}

uint32_t ftxGetManufacturerStrg(uint32_t fthdl, char *buff, uint32_t maxLen) { return masterText(fthdl, buff, maxLen, MANUFACTURER); }
uint32_t ftxGetShortNameStrg(uint32_t fthdl, char *buff, uint32_t maxLen) { return masterText(fthdl, buff, maxLen, SHORT_NAME); }
uint32_t ftxGetLongNameStrg(uint32_t fthdl, char *buff, uint32_t maxLen) { return masterText(fthdl, buff, maxLen, LONG_NAME); }
uint32_t ftxGetFirmwareStrg(uint32_t fthdl, char *buff, uint32_t maxLen) { return masterText(fthdl, buff, maxLen, FIRMWARE); }
uint32_t ftxGetSerialNrStrg(uint32_t fthdl, char *buff, uint32_t maxLen) { return masterText(fthdl, buff, maxLen, SERIAL); }
uint32_t GetRoboTxDevName(uint32_t fthdl, int devId, char *buff, uint32_t maxLen) { return deviceText(fthdl, devId, buff, maxLen, DEV_NAME); }
uint32_t GetRoboTxFwStr(uint32_t fthdl, int devId, char *buff, uint32_t maxLen) { return deviceText(fthdl, devId, buff, maxLen, FIRMWARE); }
uint32_t GetRoboTxHwStr(uint32_t fthdl, int devId, char *buff, uint32_t maxLen) { return deviceText(fthdl, devId, buff, maxLen, HARDWARE); }
uint32_t GetRoboTxSerialStr(uint32_t fthdl, int devId, char *buff, uint32_t maxLen) { return deviceText(fthdl, devId, buff, maxLen, SERIAL); }
uint32_t GetRoboTxDllStr(uint32_t fthdl, int devId, char *buff, uint32_t maxLen) { return deviceText(fthdl, devId, buff, maxLen, DLL); }

uint32_t GetRoboTxFwVal(uint32_t fthdl, int devId, uint32_t *version) {
    CONTROLLER(0)
    *version = firmwareOf(devId);
    return FTERR_NO_ERROR;
}

/* ---- transfer area and callbacks ---- */
uint32_t ftxStartTransferArea(uint32_t fthdl) {
    Device *dev = findDevice(fthdl);
    if (dev == NULL) return ERR_HANDLE;
    if (dev->transfer) return ERR_TRANSFER_RUNNING;
    dev->transfer = 1;
    return FTERR_NO_ERROR;
}

uint32_t ftxStopTransferArea(uint32_t fthdl) {
    Device *dev = findDevice(fthdl);
    if (dev == NULL) return ERR_HANDLE;
    if (!dev->transfer) return ERR_TRANSFER_STOPPED;
    dev->transfer = 0;
    return FTERR_NO_ERROR;
}

uint32_t ftxIsTransferActiv(uint32_t fthdl) {
    Device *dev = findDevice(fthdl);
    return dev != NULL && dev->transfer;
}

void SetCBUniChanged(CBUniChanged cb) { cbUniChanged = cb; }
void SetCBCntInChanged(CBCntInChanged cb) { cbCntInChanged = cb; }
void SetCBCounterChanged(CBCounterChanged cb) { cbCounterChanged = cb; }
void SetCBButtonChanged(CBButtonChanged cb) { cbButtonChanged = cb; }
void SetCBCounterResetted(CBCounterResetted cb) { cbCounterResetted = cb; }
void SetCBMotorExReached(CBMotorExReached cb) { cbMotorExReached = cb; }

static uint32_t setMask(uint32_t fthdl, int devId, uint32_t mask, int kind) {
    CONTROLLER(1)
    if (kind == 0) c->maskUni = mask & 0xFF;
    else if (kind == 1) c->maskCntIn = mask & 0xF;
    else c->maskCounter = mask & 0xF;
    return FTERR_NO_ERROR;
}

static uint32_t getMask(uint32_t fthdl, int devId, uint32_t *mask, int kind) {
    CONTROLLER(1)
    *mask = kind == 0 ? c->maskUni : kind == 1 ? c->maskCntIn : c->maskCounter;
    return FTERR_NO_ERROR;
}

uint32_t SetCBMaskUniChanged(uint32_t fthdl, int devId, uint32_t mask) { return setMask(fthdl, devId, mask, 0); }
uint32_t GetCBMaskUniChanged(uint32_t fthdl, int devId, uint32_t *mask) { return getMask(fthdl, devId, mask, 0); }
uint32_t SetCBMaskCntInChanged(uint32_t fthdl, int devId, uint32_t mask) { return setMask(fthdl, devId, mask, 1); }
uint32_t GetCBMaskCntInChanged(uint32_t fthdl, int devId, uint32_t *mask) { return getMask(fthdl, devId, mask, 1); }
uint32_t SetCBMaskCounterChanged(uint32_t fthdl, int devId, uint32_t mask) { return setMask(fthdl, devId, mask, 2); }
uint32_t GetCBMaskCounterChanged(uint32_t fthdl, int devId, uint32_t *mask) { return getMask(fthdl, devId, mask, 2); }

/* ---- outputs and configuration ---- */
static int validDuty(int duty) { return duty >= 0 && duty <= MAX_DUTY; }

uint32_t SetOutPwmValues(uint32_t fthdl, int devId, int outId, int duty) {
    CONTROLLER(1)
    if (outId < 0 || outId >= 8 || !validDuty(duty)) return ERR_RANGE;
    if (c->isMotor[outId / 2]) return ERR_IS_MOTOR;
    c->duty[outId] = duty;
    return FTERR_NO_ERROR;
}

uint32_t SetOutMotorValues(uint32_t fthdl, int devId, int id, int duty_p, int duty_m, int brake) {
    CONTROLLER(1)
    (void)brake;
    if (id < 0 || id >= 4 || !validDuty(duty_p) || !validDuty(duty_m)) return ERR_RANGE;
    if (!c->isMotor[id]) return ERR_NOT_MOTOR;
    c->duty[2 * id] = duty_p;
    c->duty[2 * id + 1] = duty_m;
    return FTERR_NO_ERROR;
}

uint32_t SetFtUniConfig(uint32_t fthdl, int devId, int ioId, int mode, int digital) {
    CONTROLLER(1)
    if (ioId < 0 || ioId >= 8 || mode < 0 || mode > 255) return ERR_RANGE;
    c->uniMode[ioId] = (uint8_t)mode;
    c->uniDigital[ioId] = digital != 0;
    return FTERR_NO_ERROR;
}

uint32_t SetFtCntConfig(uint32_t fthdl, int devId, int cntId, int mode) {
    CONTROLLER(1)
    if (cntId < 0 || cntId >= 4 || mode < 0 || mode > 1) return ERR_RANGE;
    c->cntMode[cntId] = mode;
    return FTERR_NO_ERROR;
}

uint32_t SetFtMotorConfig(uint32_t fthdl, int devId, int motorId, int status) {
    CONTROLLER(1)
    if (motorId < 0 || motorId >= 4) return ERR_RANGE;
    c->isMotor[motorId] = status != 0;
    return FTERR_NO_ERROR;
}

/* ---- inputs ---- */
static int uniValue(const Controller *c, int ioId) {
    return c->uniDigital[ioId] ? c->uniLevel[ioId] != 0 : c->uniLevel[ioId];
}

uint32_t GetInIOValue(uint32_t fthdl, int devId, int ioId, short *value, uint32_t *overrun) {
    CONTROLLER(1)
    if (ioId < 0 || ioId >= 8) return ERR_RANGE;
    *value = (short)uniValue(c, ioId);
    *overrun = 0;
    return FTERR_NO_ERROR;
}

uint32_t GetInCounterValue(uint32_t fthdl, int devId, int cntId, short *count, short *state) {
    CONTROLLER(1)
    if (cntId < 0 || cntId >= 4) return ERR_RANGE;
    *count = (short)c->count[cntId];
    *state = (short)c->cntLevel[cntId];
    return FTERR_NO_ERROR;
}

uint32_t GetInDisplayButtonValue(uint32_t fthdl, int devId, short *left, short *right) {
    CONTROLLER(1)
    *left = (short)c->button[0];
    *right = (short)c->button[1];
    return FTERR_NO_ERROR;
}

uint32_t StartCounterReset(uint32_t fthdl, int devId, int cntId) {
    CONTROLLER(1)
    if (cntId < 0 || cntId >= 4) return ERR_RANGE;
    c->count[cntId] = 0;
    if (cbCounterResetted) cbCounterResetted((uint32_t)devId, (uint32_t)cntId);
    return FTERR_NO_ERROR;
}

/* ---- motor commands ---- */
static void motorDuty(Controller *c, int m, int duty, int direction) {
    c->duty[2 * m] = direction == 0 ? duty : 0;
    c->duty[2 * m + 1] = direction == 0 ? 0 : duty;
}

static uint32_t startMotorEx(uint32_t fthdl, int devId, int mIdx, int duty, const int *idx,
                             const int *direction, int motors, int pulseCnt) {
    int i;
    CONTROLLER(1)
    if (mIdx < 0 || mIdx >= 4 || !validDuty(duty) || pulseCnt <= 0) return ERR_RANGE;
    for (i = 0; i < motors; i++)
        if ((idx[i] != MOTOR_NOT_USED && (idx[i] < 0 || idx[i] >= 4)) || direction[i] < 0 || direction[i] > 1)
            return ERR_RANGE;
    if (!c->isMotor[mIdx]) return ERR_NOT_MOTOR;
    c->cmd[mIdx].motors = 0;
    c->cmd[mIdx].remaining = pulseCnt;
    for (i = 0; i < motors; i++) {
        if (idx[i] == MOTOR_NOT_USED) continue;
        motorDuty(c, idx[i], duty, direction[i]);
        c->cmd[mIdx].motors |= 1u << idx[i];
    }
    return FTERR_NO_ERROR;
}

uint32_t StartMotorExCmd(uint32_t fthdl, int devId, int mIdx, int duty, int mdirection, int sIdx,
                         int sDirection, int pulseCnt) {
    int idx[] = {mIdx, sIdx}, direction[] = {mdirection, sDirection};
    return startMotorEx(fthdl, devId, mIdx, duty, idx, direction, 2, pulseCnt);
}

uint32_t StartMotorExCmd4(uint32_t fthdl, int devId, int mIdx, int duty, int mdirection,
                          int s1Idx, int s1Direction, int s2Idx, int s2Direction, int s3Idx,
                          int s3Direction, int pulseCnt) {
    int idx[] = {mIdx, s1Idx, s2Idx, s3Idx};
    int direction[] = {mdirection, s1Direction, s2Direction, s3Direction};
    return startMotorEx(fthdl, devId, mIdx, duty, idx, direction, 4, pulseCnt);
}

static void stopMotor(Controller *c, int m) {
    int i;
    motorDuty(c, m, 0, 0);
    c->cmd[m].remaining = 0;
    for (i = 0; i < 4; i++) c->cmd[i].motors &= ~(1u << m);
}

uint32_t StopMotorExCmd(uint32_t fthdl, int devId, int mtrId) {
    CONTROLLER(1)
    if (mtrId < 0 || mtrId >= 4) return ERR_RANGE;
    stopMotor(c, mtrId);
    return FTERR_NO_ERROR;
}

uint32_t StopAllMotorExCmd(uint32_t fthdl, int devId) {
    int m;
    CONTROLLER(1)
    for (m = 0; m < 4; m++) stopMotor(c, m);
    return FTERR_NO_ERROR;
}

uint32_t ResetMotorExConfig(uint32_t fthdl, int devId) { return StopAllMotorExCmd(fthdl, devId); }

/* ---- the physical side, for tests only: not part of the driver's interface ---- */
uint32_t SimSetInputLevel(uint32_t fthdl, int devId, int ioId, int level) {
    int before;
    CONTROLLER(0)
    if (ioId < 0 || ioId >= 8 || level < 0 || level > 65535) return ERR_RANGE;
    before = uniValue(c, ioId);
    c->uniLevel[ioId] = level;
    if (uniValue(c, ioId) != before && dev->transfer && cbUniChanged && (c->maskUni >> ioId & 1))
        cbUniChanged((uint32_t)devId, (uint32_t)ioId, (uint32_t)uniValue(c, ioId), 0,
                     c->uniMode[ioId], c->uniDigital[ioId], 0);
    return FTERR_NO_ERROR;
}

uint32_t SimSetCounterInputLevel(uint32_t fthdl, int devId, int cntId, int level) {
    int before, i;
    CONTROLLER(0)
    if (cntId < 0 || cntId >= 4) return ERR_RANGE;
    before = c->cntLevel[cntId];
    c->cntLevel[cntId] = level != 0;
    if (c->cntLevel[cntId] == before) return FTERR_NO_ERROR;
    if (dev->transfer && cbCntInChanged && (c->maskCntIn >> cntId & 1))
        cbCntInChanged((uint32_t)devId, (uint32_t)cntId, c->cntLevel[cntId], 0);
    if (c->cntLevel[cntId] != (c->cntMode[cntId] == 0)) return FTERR_NO_ERROR;
    c->count[cntId]++;
    if (dev->transfer && cbCounterChanged && (c->maskCounter >> cntId & 1))
        cbCounterChanged((uint32_t)devId, (uint32_t)cntId, c->count[cntId], (short)c->cntMode[cntId], 0);
    /* Motor Mn counts its pulses on counter Cn. */
    if (c->cmd[cntId].remaining > 0 && --c->cmd[cntId].remaining == 0) {
        for (i = 0; i < 4; i++)
            if (c->cmd[cntId].motors >> i & 1) motorDuty(c, i, 0, 0);
        if (dev->transfer && cbMotorExReached) cbMotorExReached((uint32_t)devId, (uint32_t)cntId);
    }
    return FTERR_NO_ERROR;
}

uint32_t SimSetDisplayButton(uint32_t fthdl, int devId, int buttonId, int pressed, uint32_t duration) {
    CONTROLLER(0)
    if (buttonId < 0 || buttonId >= 8 || duration > 65535) return ERR_RANGE;
    c->button[buttonId] = pressed != 0;
    if (dev->transfer && cbButtonChanged)
        cbButtonChanged((uint32_t)devId, (uint32_t)buttonId, duration, pressed != 0, 0);
    return FTERR_NO_ERROR;
}

uint32_t SimGetOutputDuty(uint32_t fthdl, int devId, int outId, int *duty) {
    CONTROLLER(0)
    if (outId < 0 || outId >= 8) return ERR_RANGE;
    *duty = c->duty[outId];
    return FTERR_NO_ERROR;
}
