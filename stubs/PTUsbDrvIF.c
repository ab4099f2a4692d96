/*
 * PTUsbDrvIF.c - a stand-in for the servo amplifier and its USB driver, written from the
 * program's calls (src/PTUDL.vb, src/Cmd.vb and the callers of Cmd.DriverAccess). Neither the
 * driver library nor an amplifier is available, so this library plays both: it answers every
 * request frame the program sends with a reply laid out the way the calling code reads it, and
 * the measurements come from a small motor model, not from recorded data.
 *
 * Exports (plain names; MotorAutoSetup.exe.config maps the program's stdcall names to them under
 * Mono, and maps user32.dll's ReleaseDC here too):
 *   uint32 PTUDL_Connect(uint8 AmpNo, void **hAmp)        0 or an E000xxxx code
 *   uint32 PTUDL_Disconnect(void *hAmp)
 *   uint32 PTUDL_SetTimeout(void *hAmp, uint32 ms)
 *   uint32 PTUDL_SndCmdAndRcvRsp(void *hAmp, uint16 SndSize, const uint8 *Snd,
 *                                uint16 BuffSize, uint8 *Rcv)
 *   intptr ReleaseDC(void *hwnd, void *hdc)                always 1
 *
 * Frames. Request: [n, axis, code, payload(n)]; SndSize must be n + 3. Reply: [n, axis, code,
 * payload(n)]. In every reply the last payload byte is a status byte (bit 0x80 error, 0x40
 * undefined/data, 0x20 command, 0x10 link, 0x08 no such parameter, 0x04 trace/trigger wait,
 * 0x02 not ready/arm, 0x01 busy or token held elsewhere). All multi-byte numbers are little
 * endian (the program's UTY_BtoL(b3, b2, b1, b0) / UTY_BtoS(b1, b0)).
 *
 *   code  request payload                     reply payload (last byte = status)
 *   0x10  -                                   fw lo, fw hi, st          (FrmAxis axis check)
 *   0x50  -                                   model code 12 bytes, st
 *   0xA0  -                                   serial 4 bytes, st
 *   0x09  -                                   alarm code, alarm sub code, st
 *   0x71  1 take / 0 give back the token      st
 *   0x27  -                                   st                        (save to EEPROM)
 *   0x07  group, number                       value int32, st (0x08: no such parameter)
 *   0x17  group, number, value int32          st
 *   0x77  8 x (group, number), FF FF = unused 8 x (group, number, value, min, max int32 each,
 *                                               attribute uint16), st
 *   0x87  8 x (group, number, value int32)    8 x (group, number), st
 *   0x37  group, number (system parameter)    value int32, st
 *   0x47  group, number, value int32          st
 *   0x43  1, sub 8, 0, 0, 0                   8, wave sampling period in ns int32, st
 *   0xF2  0, 0, 0                             30 monitor int32 (word 4 = P-N voltage), st
 *   0x4A  0x30|hold, amp, ofs, count (int16)  echo 7 bytes, st          (white noise start)
 *   0x5A  page 0..63                          page, 64 x int16 samples, st (0x01 still busy)
 *   0x7A  0, 0x35, 0x32, FF, FF               echo 5 bytes, st          (clear wave capture)
 *   0x3A  21 bytes of trigger set-up          echo 21 bytes, st         (arm wave capture)
 *   0x6A  block, channel                      block, channel, 128 data bytes, st (0x04 wait)
 *   0x53  mode, sub, 6 x int16                mode, sub, state, detail, word A, word B,
 *                                               word C, progress, travel int32, st
 *
 * Code 0x53 runs the amplifier's set-up operations. Mode 0 stops and returns to idle; a nonzero
 * mode starts an operation (state 1 running) and later sends of the same mode poll it until it
 * ends with state 2 (done) or 3 (failed, detail in the next byte); it then stays ended until a
 * mode 0. Details: 2 travel beyond the stop pulse, 3 overshoot beyond the limit, 6 current
 * short of the command by more than the margin (missing line), 9 no scale pulses, 1 (or the
 * one given) forced by PTUSB_FAIL.
 *   Mode 4, two-phase lock: current, overshoot %, change time ms, stop pulse, 0, 0.
 *   Mode 1, current step: current, D2, D3, D4 | overshoot % << 8, D6, missing-line margin %.
 *     Word A of the reply is the q-axis voltage; when 0x3A armed a capture, it records the
 *     step wave.
 *   Mode 2, scale direction / CS set-up: current %, slope ms, stop pulse, CS change degrees,
 *     speed mm/s, 0. Words A, B, C are scale reversed 0/1, CS reversed 0/1 and the pole
 *     position in electrical degrees; progress runs 0..10.
 * On types 1 and 2, code 0x53 needs the measurement enable bit of system parameter 18-44 (bit
 * 6, or bit 12 on type 2) that the program sets around each call (0xA0 otherwise).
 * Measurements (0x53, 0x4A, 0x3A) need the token (0x81 otherwise) and no alarm (0x82).
 *
 * Units. Currents in the 0x53 request and in the step wave are percent of the rated current
 * (Pr9.06, 0.1 Arms) times 60, with 100 % = sqrt(2) * Arms peak. White-noise samples: voltage
 * counts where 1666 (1250 on types 1 and 2 at the high carrier) is the P-N voltage, current
 * counts where 2000 is sqrt(2) * Arms. Sample word = (current count << 1) | excitation bit,
 * bit 1 meaning offset + amplitude and 0 offset - amplitude.
 *
 * The model. The winding is an R-L load, R ohm and L henry (PTUSB_MOTOR), at standstill.
 * White noise is open loop: a 12-bit maximal-length sequence of +-amplitude around the offset
 * the program sent, held one capture sample and applied after the amplifier's delay; the
 * current is integrated exactly, and each word pairs the bit being applied with the mean
 * current of the sample that just ended. The capture sample is the program's FFT sampling
 * period for the type times (hold + 1). Over 4096 samples the current beyond Pr9.07 or the
 * 15-bit range reports saturation (0x84).
 * Steps and the q-axis voltage come from the closed current loop: a PI controller with the
 * gains the program wrote to Pr9.13 and Pr9.14 (scaled the way the program computes them from
 * L and R, so that a 100 % tuning ratio is a 1 kHz loop), voltage feed-forward Pr9.48 / Pr9.49
 * in percent of L di/dt and R i, one control period of computation delay, the voltage limited
 * to P-N / 1.5, run at the control period of the carrier (Pr9.11). The q-axis voltage is the
 * loop's output voltage after a 0.3 s hold. The wave capture is a pulse of the command (on at
 * sample 32, off 512 samples later), 1024 samples per channel, channel 0 the current and
 * channel 1 the command, every (83.3 us on type 0, 125 us otherwise) x system parameter 18-0.
 * Position: the rotor rests at an electrical angle (PTUSB_POLE at power-up). A lock pulls it to
 * angle 0; if that travel in scale pulses (from Pr9.00/01/02/03/30) exceeds a nonzero stop
 * pulse, it stops after that many pulses and fails with detail 2, which the program retries
 * with a larger stop pulse. The scale set-up locks the same way, then turns the current vector
 * by the CS change angle (0 means 720 degrees) and reports what it saw: the scale counting
 * backwards if the scale is reversed, the CS order and the pole position, which it also stores
 * in Pr3.26 and Pr9.21.
 *
 * Environment, read at each PTUDL_Connect (identity and faults; the parameter tables, the token
 * and the rotor position live as long as the library is loaded):
 *   PTUSB_TYPE       0, 1 or 2 (default 1): the SeriesData.AmpType the series file gives the
 *                    model. 0: 16-bit wave words, no Pr9.30/9.48/9.49, FFT sample 83.3 us;
 *                    1: 32-bit wave words, FFT sample 62.5 us; 2: as 1 with two axes and
 *                    125 us.
 *   PTUSB_MODEL      model code, at most 12 characters (default AMP5S01 / AMP6S01 / AMP6M01 by
 *                    type); sent NUL padded.
 *   PTUSB_SERIAL     serial number as a 32-bit number, decimal or 0x hex (default 1234567).
 *   PTUSB_ALARM      alarm code "main" or "main.sub" (decimal); default no alarm. While set,
 *                    measurements answer "not ready" (0x82).
 *   PTUSB_FAIL       comma list of: connect (no amplifier), lock (token refused), qv (mode 4/1
 *                    of the q-axis voltage detection), fft (white noise: current saturated),
 *                    step (step wave), dir (scale set-up); qv, step and dir take ":detail"
 *                    (default 1), e.g. dir:2 fails every try with the retried detail 2.
 *   PTUSB_SCALE_DIR  0..3: bit 0 scale reversed, bit 1 CS reversed (default 0).
 *   PTUSB_POLE       pole position in electrical degrees 0..359 (default 0), also where the
 *                    rotor rests at power-up.
 *   PTUSB_MOTOR      "R,L": winding resistance in ohm and inductance in mH (default 4,4).
 *   PTUSB_TRACE      1: write every request and reply frame to stderr in hex.
 */
#include <math.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>

#define ER_OK               0x00000000u
#define ER_BAD_PARAM        0xE0000001u
#define ER_AXIS_NOT_FOUND   0xE0000002u
#define ER_INVALID_AMPHDL   0xE0000005u
#define ER_RCV_SIZE         0xE0000006u

#define ST_ERR   0x80
#define ST_UNDEF 0x40
#define ST_CMD   0x20
#define ST_NONE  0x08
#define ST_TRC   0x04
#define ST_ARM   0x02
#define ST_BUSY  0x01

#define FFT_N    4096
#define WAVE_N   1024
#define PN_VOLT  283            /* P-N (DC bus) voltage reported by the monitor */
#define IN_VOLT  0x0300         /* system parameter 16-3: 200 V class */
#define V_DIV    282.0          /* the divisor the program uses for IN_VOLT */

/* ------------------------------------------------------------------ identity and faults -- */

enum { F_CONNECT, F_LOCK, F_QV, F_FFT, F_STEP, F_DIR, F_COUNT };
static const char *const fail_names[F_COUNT] = { "connect", "lock", "qv", "fft", "step", "dir" };

static struct {
    int type;                   /* 0, 1, 2 */
    int axes;
    uint8_t model[12];
    uint32_t serial;
    uint8_t alarm, alarm_sub;
    uint8_t fail[F_COUNT];      /* 0 = no fault, else the detail code */
    int scale_dir;
    int pole;
    double r, l;                /* ohm, henry */
} id;

static int trace;               /* PTUSB_TRACE: frames to stderr */

static long env_long(const char *name, long dflt)
{
    const char *s = getenv(name);
    char *end;
    long v;
    if (!s || !*s) return dflt;
    v = strtol(s, &end, 0);
    return end == s ? dflt : v;
}

static void read_env(void)
{
    const char *s;
    char buf[256];

    trace = (int)env_long("PTUSB_TRACE", 0);
    id.type = (int)env_long("PTUSB_TYPE", 1);
    if (id.type < 0 || id.type > 2) id.type = 1;
    id.axes = id.type == 2 ? 2 : 1;

    memset(id.model, 0, sizeof id.model);
    s = getenv("PTUSB_MODEL");
    if (!s || !*s) s = id.type == 0 ? "AMP5S01" : id.type == 1 ? "AMP6S01" : "AMP6M01";
    memcpy(id.model, s, strlen(s) < 12 ? strlen(s) : 12);

    id.serial = (uint32_t)env_long("PTUSB_SERIAL", 1234567);

    id.alarm = id.alarm_sub = 0;
    s = getenv("PTUSB_ALARM");
    if (s && *s) {
        char *end;
        long a = strtol(s, &end, 10);
        id.alarm = (uint8_t)a;
        if (*end == '.') id.alarm_sub = (uint8_t)strtol(end + 1, NULL, 10);
    }

    memset(id.fail, 0, sizeof id.fail);
    s = getenv("PTUSB_FAIL");
    if (s && *s) {
        char *tok, *save = NULL;
        snprintf(buf, sizeof buf, "%s", s);
        for (tok = strtok_r(buf, ", ", &save); tok; tok = strtok_r(NULL, ", ", &save)) {
            char *colon = strchr(tok, ':');
            int detail = 1, k;
            if (colon) { *colon = 0; detail = atoi(colon + 1); if (detail <= 0) detail = 1; }
            for (k = 0; k < F_COUNT; k++)
                if (strcmp(tok, fail_names[k]) == 0) id.fail[k] = (uint8_t)detail;
        }
    }

    id.scale_dir = (int)env_long("PTUSB_SCALE_DIR", 0) & 3;
    id.pole = (int)(((env_long("PTUSB_POLE", 0) % 360) + 360) % 360);

    id.r = 4.0; id.l = 4.0e-3;
    s = getenv("PTUSB_MOTOR");
    if (s && *s) {
        double r, l;
        if (sscanf(s, "%lf,%lf", &r, &l) == 2 && r > 0 && l > 0) { id.r = r; id.l = l * 1e-3; }
    }
}

/* ------------------------------------------------------------------------- parameters -- */

typedef struct {
    uint8_t grp, no;
    int32_t val, min, max;
    uint16_t attr;
    uint8_t all_types;          /* 0: not on type 0 */
} prm_t;

/* Starting values lie inside the ranges the program checks (Set_initialize_para, the P_x_xx
 * boxes): a linear motor on a 1 um scale with 30 mm pole pitch, 3.0 Arms rated, 9.0 A peak. */
static const prm_t user_init[] = {
    { 0,  0,    1, 0,         1, 0, 1 },    /* direction (read and written back through the
                                               spare last slots of the program's tables) */
    { 0, 13,  300, 0,       500, 0, 1 },    /* 1st torque / thrust limit % */
    { 3, 23,    0, 0,         6, 0, 1 },    /* position feedback output type (max 2 on type 0) */
    { 3, 26,    0, 0,         3, 0, 1 },    /* scale / CS reversal, scale + 2 * CS */
    { 6, 15,    0, 0,     20000, 0, 1 },    /* 2nd over speed level */
    { 9,  0,    1, 0,         2, 0, 1 },    /* motor: 1 linear, 2 rotary */
    { 9,  1, 1000, 0,   1048576, 0, 1 },    /* scale resolution 0.001 um / pulses per turn */
    { 9,  2, 3000, 0,     32767, 0, 1 },    /* pole pitch 0.01 mm */
    { 9,  3,    4, 0,       255, 0, 1 },    /* pole pairs per turn */
    { 9,  4,  150, 0,     32767, 0, 1 },    /* moving mass 0.01 kg */
    { 9,  5, 1000, 0,     32767, 0, 1 },    /* rated thrust 0.1 N */
    { 9,  6,   30, 0,     32767, 0, 1 },    /* rated current 0.1 Arms */
    { 9,  7,   90, 0,     32767, 0, 1 },    /* peak current 0.1 A */
    { 9, 10, 2000, 0,     20000, 0, 1 },    /* maximum speed */
    { 9, 11,    0, 0,         2, 0, 1 },    /* carrier 0 low, 1 mid, 2 high (max 1 on type 0) */
    { 9, 12,    0, 0,         1, 0, 1 },    /* current gain load flag */
    { 9, 13,  500, 0,     32767, 0, 1 },    /* current loop proportional gain */
    { 9, 14,  100, 0,     32767, 0, 1 },    /* current loop integral gain */
    { 9, 20,    1, 0,         3, 0, 1 },    /* pole detection: 1 CS signal */
    { 9, 21,    0, 0,       360, 0, 1 },    /* CS phase, electrical degrees */
    { 9, 30,    0, 0, 327670000, 0, 0 },    /* pulses per pole pitch (360 electrical degrees),
                                               0 = from Pr9.01 / Pr9.02 */
    { 9, 48,    0, 0,       100, 0, 0 },    /* voltage feed-forward, L di/dt, % */
    { 9, 49,    0, 0,       100, 0, 0 },    /* voltage feed-forward, R i, % */
};
#define N_USER (sizeof user_init / sizeof user_init[0])

static const prm_t sys_init[] = {
    { 16,  3, IN_VOLT, 0, 0xFFFF, 0, 1 },   /* input voltage class */
    { 18,  0,       2, 1,     16, 0, 1 },   /* wave sampling multiple */
    { 18, 44,       0, 0, 0x7FFFFFFF, 0, 1 },  /* function sub-enable bits */
};
#define N_SYS (sizeof sys_init / sizeof sys_init[0])

static prm_t user[2][N_USER];   /* one table per axis */
static prm_t sys[N_SYS];

static int ready;               /* tables filled */

static void init_tables(void)
{
    size_t a, i;
    for (a = 0; a < 2; a++)
        for (i = 0; i < N_USER; i++) {
            user[a][i] = user_init[i];
            if (id.type == 0 && user[a][i].grp == 3 && user[a][i].no == 23) user[a][i].max = 2;
            if (id.type == 0 && user[a][i].grp == 9 && user[a][i].no == 11) user[a][i].max = 1;
        }
    for (i = 0; i < N_SYS; i++) sys[i] = sys_init[i];
}

static prm_t *find(prm_t *tab, size_t n, int grp, int no)
{
    size_t i;
    for (i = 0; i < n; i++)
        if (tab[i].grp == grp && tab[i].no == no) {
            if (!tab[i].all_types && id.type == 0) return NULL;
            return &tab[i];
        }
    return NULL;
}

static prm_t *uprm(int axis, int grp, int no)
{
    return find(user[axis == 2 ? 1 : 0], N_USER, grp, no);
}

static int32_t uval(int axis, int grp, int no, int32_t dflt)
{
    prm_t *p = uprm(axis, grp, no);
    return p ? p->val : dflt;
}

/* ------------------------------------------------------------------------ byte helpers -- */

static int32_t get32(const uint8_t *p) { return (int32_t)((uint32_t)p[0] | (uint32_t)p[1] << 8 | (uint32_t)p[2] << 16 | (uint32_t)p[3] << 24); }
static int16_t get16(const uint8_t *p) { return (int16_t)(uint16_t)(p[0] | p[1] << 8); }
static void put32(uint8_t *p, int32_t v) { uint32_t u = (uint32_t)v; p[0] = (uint8_t)u; p[1] = (uint8_t)(u >> 8); p[2] = (uint8_t)(u >> 16); p[3] = (uint8_t)(u >> 24); }
static void put16(uint8_t *p, int v) { uint16_t u = (uint16_t)v; p[0] = (uint8_t)u; p[1] = (uint8_t)(u >> 8); }

static double now(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    return ts.tv_sec + ts.tv_nsec * 1e-9;
}

/* ---------------------------------------------------------------- amplifier constants -- */

static int carrier(int axis) { return (int)uval(axis, 9, 11, 0); }

/* Control period of the current loop for the type and carrier. */
static double ctrl_period(int axis)
{
    int c = carrier(axis);
    if (id.type == 0) return c == 0 ? 8.333000005222857e-05 : 4.166999860899523e-05;
    return c == 1 ? 4.164375059190206e-05 : c == 2 ? 6.248750287340954e-05 : 8.328750118380412e-05;
}

/* Base sampling period of the white-noise capture. */
static double fft_period(void)
{
    return id.type == 0 ? 0.0000833 : id.type == 1 ? 0.0000625 : 0.000125;
}

/* Delay from a white-noise step to the winding voltage, beyond the one sample. */
static double fft_delay(int axis)
{
    int c = carrier(axis);
    if (id.type == 1) return c == 1 ? 0.000125 : c == 2 ? 500 / 3200000.0 : 0.0000625;
    if (id.type == 2) return c == 1 ? 7 / 64000.0 : c == 2 ? 0.000125 : 13 / 64000.0;
    return 0;
}

static double volt_counts(int axis) { return (id.type != 0 && carrier(axis) == 2) ? 1250.0 : 1666.0; }

static double wave_period(void)
{
    prm_t *p = find(sys, N_SYS, 18, 0);
    int m = p && p->val > 0 ? p->val : 2;
    return (id.type == 0 ? 1 / 12000.0 : 0.000125) * m;
}

static double rated_peak(int axis)  /* A at 100 % */
{
    double arms = uval(axis, 9, 6, 30) / 10.0;
    if (arms < 0.1) arms = 0.1;
    return arms * sqrt(2.0);
}

/* Electrical degrees -> scale pulses. */
static double pulses_per_degree(int axis)
{
    double r1 = uval(axis, 9, 1, 0), p2 = uval(axis, 9, 2, 0), p3 = uval(axis, 9, 3, 0);
    double p30 = uval(axis, 9, 30, 0);
    if (uval(axis, 9, 0, 1) == 2) return (r1 > 0 && p3 > 0) ? r1 / p3 / 360.0 : 0;
    if (p30 > 0) return p30 / 360.0;
    return r1 > 0 ? p2 * 10000.0 / r1 / 360.0 : 0;
}

/* ---------------------------------------------------------------------------- state -- */

static int connected;
static int token;
static uint32_t timeout_ms = 1000;
static double rotor_deg;        /* electrical angle the rotor rests at */

/* found by the last scale set-up */
static int found_scale, found_cs, found_pole;

static struct {
    int mode;                   /* 0 idle */
    int axis;
    int state;                  /* 0 idle, 1 running, 2 done, 3 failed */
    int detail;
    double t0, dur, t_fail;     /* start, length, time of failure (< dur) */
    int result_state, result_detail;
    int16_t qv;                 /* q-axis voltage, counts */
    int32_t travel;             /* pulses moved by the lock */
    int step;                   /* mode 1 with an armed capture */
    int scale, cs, pole;        /* mode 2 findings, kept when it ends well */
} op;

static struct {
    int armed, running, ready;
    double t_ready;
    int32_t ch[2][WAVE_N];      /* %*60: 0 current, 1 command */
} wave;

static struct {
    int running, saturated;
    double t_ready;
    int16_t word[FFT_N];
} fft;

/* ------------------------------------------------------------------------- the model -- */

/* Closed current loop over n control periods. iref(k) in A is given per period; returns the
 * current at the start of each period in cur[] (may be NULL) and the output voltage of the last
 * period in *v_last. */
static void current_loop(int axis, const double *iref, int n, double *cur, double *v_last)
{
    double ts = ctrl_period(axis), arms = rated_peak(axis) / sqrt(2.0);
    /* inverse of the program's gain formulas (frmMain.11.vb FFTMeasure): Kp = L * 2 pi 1 kHz,
     * Ki * Ts = R * 2 pi 1 kHz * Ts at 100 % */
    double kp = uval(axis, 9, 13, 0) * V_DIV / (1206.24 * arms);
    double ki_ts = uval(axis, 9, 14, 0) * V_DIV / (22286.3 * arms);
    double ff_r = uval(axis, 9, 49, 0) / 100.0, ff_l = uval(axis, 9, 48, 0) / 100.0;
    double vmax = PN_VOLT / 1.5, a = exp(-id.r * ts / id.l);
    double i = 0, integ = 0, v_prev = 0, v = 0, ref_prev = 0;
    int k;
    for (k = 0; k < n; k++) {
        double e = iref[k] - i;
        if (cur) cur[k] = i;
        integ += ki_ts * e;
        if (integ > vmax) integ = vmax;
        if (integ < -vmax) integ = -vmax;
        v = kp * e + integ + ff_r * id.r * iref[k] + ff_l * id.l * (iref[k] - ref_prev) / ts;
        if (v > vmax) v = vmax;
        if (v < -vmax) v = -vmax;
        ref_prev = iref[k];
        i = a * i + (1 - a) * v_prev / id.r;   /* last period's output acts now */
        v_prev = v;
    }
    if (v_last) *v_last = v;
}

/* Mode 1: a current step. Fills the wave capture when one is armed and returns the q-axis
 * voltage in counts; *overshoot in % of the step, *reached the final current in % of it. */
static int16_t run_step(int axis, double pct, int capture, double *overshoot, double *reached)
{
    double ts = ctrl_period(axis), tw = wave_period(), ipk = rated_peak(axis);
    double iset = pct / 100.0 * ipk, hold = 0.3, v;
    double t_on = 32 * tw, t_off = (32 + WAVE_N / 2) * tw;
    int n = (int)(hold / ts) + 1, k, s, up_end;
    double *ref = malloc(sizeof(double) * (size_t)n), *cur = malloc(sizeof(double) * (size_t)n);
    double peak = 0;

    if (!ref || !cur) { free(ref); free(cur); *overshoot = 0; *reached = 100; return 0; }
    /* a pulse: on at sample 32, off half a capture later (both trigger edges), or held */
    for (k = 0; k < n; k++) {
        double t = k * ts;
        ref[k] = (t >= t_on && (!capture || t < t_off)) ? iset : 0;
    }
    current_loop(axis, ref, n, cur, &v);

    up_end = capture ? (int)(t_off / ts) : n;
    if (up_end > n) up_end = n;
    for (k = 0; k < up_end; k++) if (cur[k] > peak) peak = cur[k];
    *overshoot = iset > 0 ? (peak - iset) / iset * 100 : 0;
    *reached = iset > 0 ? cur[up_end - 1] / iset * 100 : 100;

    if (capture) {
        for (s = 0; s < WAVE_N; s++) {
            k = (int)(s * tw / ts);
            if (k >= n) k = n - 1;
            wave.ch[0][s] = (int32_t)lround(cur[k] / ipk * 6000.0);
            wave.ch[1][s] = (int32_t)lround(ref[k] / ipk * 6000.0);
        }
        /* the loop above ended with the command off; the q-axis voltage is taken held */
        for (k = 0; k < n; k++) ref[k] = k * ts >= t_on ? iset : 0;
        current_loop(axis, ref, n, NULL, &v);
    }
    free(ref);
    free(cur);
    return (int16_t)lround(v * volt_counts(axis) / PN_VOLT);
}

/* One interval of length h at voltage v from current *i: returns the integral of the current
 * over it and leaves the end current in *i. */
static double rl_segment(double *i, double v, double h)
{
    double tau = id.l / id.r, inf = v / id.r, e = exp(-h / tau), area;
    area = inf * h + (*i - inf) * tau * (1 - e);
    *i = inf + (*i - inf) * e;
    return area;
}

/* White noise, open loop: amp and ofs in voltage counts, capture sample (hold + 1) x base. Each
 * word carries the bit the amplifier starts to apply with the mean current of the sample that
 * just ended (the program takes back one sample and the amplifier's delay). */
static void run_white_noise(int axis, int hold, int amp, int ofs)
{
    double tc = fft_period() * (hold + 1), d = fft_delay(axis);
    double vc = PN_VOLT / volt_counts(axis), ipk = rated_peak(axis);
    double imax = uval(axis, 9, 7, 90) / 10.0;
    int m = (int)(d / tc), k, pass;
    double f = d - m * tc;
    unsigned lfsr = 1;
    static uint8_t bits[2 * FFT_N];
    double i = (ofs * vc) / id.r, last = i;

    /* x^12 + x^11 + x^10 + x^4 + 1, period 4095 */
    for (k = 0; k < 2 * FFT_N; k++) {
        bits[k] = (uint8_t)(lfsr & 1);
        lfsr = (lfsr >> 1) ^ ((lfsr & 1) ? 0xE08u : 0u);
    }
    fft.saturated = 0;
    /* the first pass settles the current into the periodic response, the second records */
    for (pass = 0; pass < 2; pass++)
        for (k = 0; k < FFT_N; k++) {
            int n = pass * FFT_N + k, j1 = n - m - 1, j2 = n - m;
            double v1 = (ofs + (j1 < 0 ? 0 : bits[j1] ? amp : -amp)) * vc;
            double v2 = (ofs + (j2 < 0 ? 0 : bits[j2] ? amp : -amp)) * vc;
            if (pass) {
                long c = lround(last / ipk * 2000.0);
                if (fabs(i) > imax || c > 16383 || c < -16384) fft.saturated = 1;
                if (c > 16383) c = 16383;
                if (c < -16384) c = -16384;
                fft.word[k] = (int16_t)((c * 2) | bits[n]);
            }
            last = (rl_segment(&i, v1, f) + rl_segment(&i, v2, tc - f)) / tc;
        }
    fft.running = 1;
    fft.t_ready = now() + FFT_N * tc;
}

/* The rotor is pulled to electrical angle 0. Returns the pulses it would travel; with a
 * nonzero stop pulse below that, it stops there and *stopped is set. */
static int32_t lock_at_zero(int axis, int stop_pulse, int *stopped)
{
    double ppd = pulses_per_degree(axis), deg = fmod(rotor_deg, 360.0), travel;
    if (deg > 180) deg -= 360;
    if (deg <= -180) deg += 360;
    travel = fabs(deg) * ppd;
    *stopped = 0;
    if (stop_pulse > 0 && ppd > 0 && travel > stop_pulse) {
        *stopped = 1;
        rotor_deg = deg - (deg > 0 ? 1 : -1) * stop_pulse / ppd;
        return stop_pulse;
    }
    rotor_deg = 0;
    return (int32_t)lround(travel);
}

/* --------------------------------------------------------------------- 0x53 set-up ops -- */

static int measurement_enabled(void)
{
    prm_t *p;
    if (id.type == 0) return 1;
    p = find(sys, N_SYS, 18, 44);
    return p && (p->val & (id.type == 2 ? 4096 : 64));
}

static void op_start(int axis, int mode, const int16_t *w)
{
    int stopped;
    double t = now();
    memset(&op, 0, sizeof op);
    op.mode = mode;
    op.axis = axis;
    op.state = 1;
    op.t0 = t;
    op.result_state = 2;

    switch (mode) {
    case 4: {                               /* two-phase lock */
        op.travel = lock_at_zero(axis, w[3], &stopped);
        op.dur = (w[2] < 50 ? 50 : w[2] > 3000 ? 3000 : w[2]) / 1000.0;
        if (stopped) { op.result_state = 3; op.result_detail = 2; op.t_fail = op.dur * 0.3; }
        if (id.fail[F_QV]) { op.result_state = 3; op.result_detail = id.fail[F_QV]; }
        break;
    }
    case 1: {                               /* current step */
        double over, reached;
        int limit = ((uint16_t)w[3]) >> 8, margin = w[5];
        op.step = wave.armed;
        op.qv = run_step(axis, w[0] / 60.0, op.step, &over, &reached);
        op.dur = op.step ? WAVE_N * wave_period() : 0.2;
        if (margin > 0 && reached < 100 - margin) { op.result_state = 3; op.result_detail = 6; }
        else if (limit > 0 && over > limit) { op.result_state = 3; op.result_detail = 3; }
        if (!op.step && id.fail[F_QV]) { op.result_state = 3; op.result_detail = id.fail[F_QV]; }
        if (op.step && id.fail[F_STEP]) { op.result_state = 3; op.result_detail = id.fail[F_STEP]; }
        if (op.step) {
            wave.armed = 0;
            wave.running = op.result_state == 2;
            wave.ready = 0;
            wave.t_ready = t + op.dur;
        }
        break;
    }
    case 2: {                               /* scale direction / CS set-up */
        double ppd = pulses_per_degree(axis), change = w[3] > 0 ? w[3] : 720, dist_mm;
        op.travel = lock_at_zero(axis, w[2], &stopped);
        dist_mm = uval(axis, 9, 0, 1) == 2 ? 0 : change / 360.0 * uval(axis, 9, 2, 0) / 100.0;
        op.dur = 0.3 + w[1] / 1000.0 + (w[4] > 0 && dist_mm > 0 ? dist_mm / w[4] : 1.0);
        if (op.dur > 5) op.dur = 5;
        if (stopped) { op.result_state = 3; op.result_detail = 2; op.t_fail = op.dur * 0.2; }
        else if (ppd * change < 1) { op.result_state = 3; op.result_detail = 9; op.t_fail = op.dur * 0.5; }
        else if (id.fail[F_DIR]) { op.result_state = 3; op.result_detail = id.fail[F_DIR]; op.t_fail = op.dur * 0.5; }
        else {
            /* turn the vector; the scale counts against it when reversed */
            double counted = (id.scale_dir & 1 ? -1 : 1) * ppd * change;
            rotor_deg = fmod(change, 360.0);
            op.scale = counted < 0;
            op.cs = (id.scale_dir >> 1) & 1;
            op.pole = id.pole;
        }
        break;
    }
    default:
        op.result_state = 3;
        op.result_detail = 1;
        op.dur = 0;
        break;
    }
    if (op.result_state == 3 && op.t_fail <= 0) op.t_fail = op.dur;
}

static void op_poll(void)
{
    double e;
    if (op.state != 1) return;
    e = now() - op.t0;
    if (op.result_state == 3 && e >= op.t_fail) { op.state = 3; op.detail = op.result_detail; }
    else if (op.result_state == 2 && e >= op.dur) {
        op.state = 2;
        if (op.step && wave.running) { wave.running = 0; wave.ready = 1; }
        if (op.mode == 2) {                 /* the amplifier keeps what it found */
            prm_t *q = uprm(op.axis, 3, 26);
            found_scale = op.scale;
            found_cs = op.cs;
            found_pole = op.pole;
            if (q) q->val = found_scale + 2 * found_cs;
            q = uprm(op.axis, 9, 21);
            if (q) q->val = found_pole;
        }
    }
}

/* ------------------------------------------------------------------------- dispatcher -- */

static int lock_ok(void) { return token; }

/* Builds the reply payload for one request; returns its length. */
static int handle(int axis, int code, const uint8_t *p, int n, uint8_t *r)
{
    int k;
    prm_t *q;

    switch (code) {
    case 0x10:                                  /* CPU / axis check */
        put16(r, 0x0103);
        r[2] = (axis > id.axes) ? (ST_ERR | ST_CMD) : 0;
        return 3;

    case 0x50:                                  /* model code */
        memcpy(r, id.model, 12);
        r[12] = 0;
        return 13;

    case 0xA0:                                  /* serial number */
        put32(r, (int32_t)id.serial);
        r[4] = 0;
        return 5;

    case 0x09:                                  /* current alarm */
        r[0] = id.alarm;
        r[1] = id.alarm_sub;
        r[2] = 0;
        return 3;

    case 0x71:                                  /* token */
        if (n >= 1 && p[0]) {
            if (id.fail[F_LOCK]) { r[0] = ST_BUSY; return 1; }
            token = 1;
        } else {
            token = 0;
        }
        r[0] = 0;
        return 1;

    case 0x27:                                  /* save to EEPROM */
        r[0] = 0;
        return 1;

    case 0x07:                                  /* user parameter, one */
    case 0x37:                                  /* system parameter, one */
        q = n >= 2 ? (code == 0x07 ? uprm(axis, p[0], p[1]) : find(sys, N_SYS, p[0], p[1])) : NULL;
        put32(r, q ? q->val : 0);
        r[4] = q ? 0 : ST_NONE;
        return 5;

    case 0x17:
    case 0x47:
        if (n < 6) { r[0] = ST_ERR | ST_CMD; return 1; }
        q = code == 0x17 ? uprm(axis, p[0], p[1]) : find(sys, N_SYS, p[0], p[1]);
        if (!q) { r[0] = ST_NONE; return 1; }
        if (get32(p + 2) < q->min || get32(p + 2) > q->max) { r[0] = ST_ERR | ST_UNDEF; return 1; }
        q->val = get32(p + 2);
        r[0] = 0;
        return 1;

    case 0x77: {                                /* user parameters, eight */
        uint8_t st = 0;
        memset(r, 0, 128);
        for (k = 0; k < 8; k++) {
            uint8_t *e = r + 16 * k;
            int g = 2 * k < n ? p[2 * k] : 0xFF, no = 2 * k + 1 < n ? p[2 * k + 1] : 0xFF;
            e[0] = 0xFF; e[1] = 0xFF;
            if (g == 0xFF && no == 0xFF) continue;
            q = uprm(axis, g, no);
            if (!q) { st |= ST_NONE; continue; }
            e[0] = q->grp; e[1] = q->no;
            put32(e + 2, q->val); put32(e + 6, q->min); put32(e + 10, q->max);
            put16(e + 14, q->attr);
        }
        r[128] = st;
        return 129;
    }

    case 0x87: {                                /* user parameters, eight written */
        uint8_t st = 0;
        for (k = 0; k < 8; k++) {
            const uint8_t *e = p + 6 * k;
            r[2 * k] = r[2 * k + 1] = 0xFF;
            if (6 * k + 6 > n || (e[0] == 0xFF && e[1] == 0xFF)) continue;
            q = uprm(axis, e[0], e[1]);
            if (!q) { st |= ST_NONE; continue; }
            if (get32(e + 2) < q->min || get32(e + 2) > q->max) { st |= ST_ERR | ST_UNDEF; continue; }
            q->val = get32(e + 2);
            r[2 * k] = e[0]; r[2 * k + 1] = e[1];
        }
        r[16] = st;
        return 17;
    }

    case 0x43:                                  /* general command */
        memset(r, 0, 6);
        r[0] = n >= 2 ? p[1] : 0;
        if (n >= 2 && p[1] == 8) put32(r + 1, (int32_t)lround(wave_period() * 1e9));
        else r[5] = ST_ERR | ST_UNDEF;
        return 6;

    case 0xF2:                                  /* monitor */
        memset(r, 0, 121);
        put32(r + 0, id.alarm ? 1 : 0);                         /* alarm flag */
        put32(r + 4, (int32_t)lround(rotor_deg * pulses_per_degree(axis)));  /* position */
        put32(r + 16, PN_VOLT);                                  /* P-N voltage */
        put32(r + 20, 35);                                       /* heat sink temperature */
        return 121;

    case 0x4A: {                                /* white noise start */
        memset(r, 0, 8);
        memcpy(r, p, n < 7 ? (size_t)n : 7);
        if (n < 7) { r[7] = ST_ERR | ST_CMD; return 8; }
        if (!lock_ok()) { r[7] = ST_ERR | ST_BUSY; return 8; }
        if (id.alarm) { r[7] = ST_ERR | ST_ARM; return 8; }
        if (get16(p + 5) != FFT_N) { r[7] = ST_ERR | ST_UNDEF; return 8; }
        run_white_noise(axis, p[0] & 0x0F, get16(p + 1), get16(p + 3));
        r[7] = 0;
        return 8;
    }

    case 0x5A: {                                /* white noise data, one page */
        int page = n >= 1 ? p[0] : 0;
        memset(r, 0, 130);
        r[0] = (uint8_t)page;
        if (!fft.running || page >= FFT_N / 64) { r[129] = ST_ERR | ST_CMD; return 130; }
        if (now() < fft.t_ready) { r[129] = ST_BUSY; return 130; }
        if (fft.saturated || id.fail[F_FFT]) { r[129] = ST_ERR | ST_TRC; return 130; }
        for (k = 0; k < 64; k++) put16(r + 1 + 2 * k, fft.word[page * 64 + k]);
        r[129] = 0;
        return 130;
    }

    case 0x7A:                                  /* wave capture: clear */
        memset(r, 0, 6);
        memcpy(r, p, n < 5 ? (size_t)n : 5);
        wave.armed = wave.running = wave.ready = 0;
        r[5] = 0;
        return 6;

    case 0x3A:                                  /* wave capture: arm two triggers */
        memset(r, 0, 22);
        memcpy(r, p, n < 21 ? (size_t)n : 21);
        if (!lock_ok()) { r[21] = ST_ERR | ST_BUSY; return 22; }
        if (id.alarm) { r[21] = ST_ERR | ST_ARM; return 22; }
        wave.armed = 1;
        wave.running = wave.ready = 0;
        r[21] = 0;
        return 22;

    case 0x6A: {                                /* wave data, one block */
        int blk = n >= 1 ? p[0] : 0, ch = n >= 2 ? p[1] : 0;
        int per = id.type == 0 ? 64 : 32;
        memset(r, 0, 131);
        r[0] = (uint8_t)blk;
        r[1] = (uint8_t)ch;
        op_poll();
        if (ch > 1 || blk >= WAVE_N / per) { r[130] = ST_ERR | ST_CMD; return 131; }
        if (!wave.ready) {
            if (wave.running && now() >= wave.t_ready) { wave.running = 0; wave.ready = 1; }
            else { r[130] = (wave.armed || wave.running) ? ST_TRC : (ST_ERR | ST_ARM); return 131; }
        }
        for (k = 0; k < per; k++) {
            int32_t v = wave.ch[ch][blk * per + k];
            if (per == 64) put16(r + 2 + 2 * k, v > 32767 ? 32767 : v < -32768 ? -32768 : v);
            else put32(r + 2 + 4 * k, v);
        }
        r[130] = 0;
        return 131;
    }

    case 0x53: {                                /* set-up operations */
        int16_t w[6];
        int mode = n >= 1 ? p[0] : 0;
        for (k = 0; k < 6; k++) w[k] = 2 + 2 * k + 1 < n ? get16(p + 2 + 2 * k) : 0;
        memset(r, 0, 17);
        r[0] = (uint8_t)mode;
        r[1] = n >= 2 ? p[1] : 0;
        if (!measurement_enabled()) r[16] = ST_ERR | ST_CMD;
        else if (!lock_ok()) r[16] = ST_ERR | ST_BUSY;
        else if (id.alarm) r[16] = ST_ERR | ST_ARM;
        else if (mode == 0) {
            memset(&op, 0, sizeof op);
        } else if (op.mode != mode || op.state == 0) {
            op_start(axis, mode, w);
        } else {
            op_poll();
        }
        if (r[16] == 0) {
            r[2] = (uint8_t)op.state;
            r[3] = (uint8_t)op.detail;
        }
        if (op.mode == 2 || mode == 0) {
            put16(r + 4, found_scale);
            put16(r + 6, found_cs);
            put16(r + 8, found_pole);
        } else {
            put16(r + 4, op.qv);
        }
        if (op.mode == 2 && op.state == 1) {
            double pr = (now() - op.t0) / op.dur * 10;
            put16(r + 10, pr > 10 ? 10 : pr < 0 ? 0 : (int)pr);
        } else if (op.mode == 2 && op.state == 2) {
            put16(r + 10, 10);
        }
        put32(r + 12, op.travel);
        return 17;
    }

    default:
        r[0] = ST_ERR | ST_UNDEF | ST_CMD;
        return 1;
    }
}

/* -------------------------------------------------------------------------- exports -- */

static int handle_token;                        /* its address is the handle */
#define HANDLE ((void *)&handle_token)

uint32_t PTUDL_Connect(uint8_t amp_no, void **h_amp)
{
    if (!h_amp) return ER_BAD_PARAM;
    read_env();
    if (!ready) {
        init_tables();
        rotor_deg = id.pole;
        found_pole = 0;
        ready = 1;
    }
    if (amp_no != 0 || id.fail[F_CONNECT]) return ER_AXIS_NOT_FOUND;
    connected = 1;
    *h_amp = HANDLE;
    return ER_OK;
}

uint32_t PTUDL_Disconnect(void *h_amp)
{
    if (h_amp != HANDLE || !connected) return ER_INVALID_AMPHDL;
    connected = 0;
    token = 0;                                  /* a closed link gives the token back */
    return ER_OK;
}

uint32_t PTUDL_SetTimeout(void *h_amp, uint32_t ms)
{
    if (h_amp != HANDLE || !connected) return ER_INVALID_AMPHDL;
    timeout_ms = ms;
    return ER_OK;
}

uint32_t PTUDL_SndCmdAndRcvRsp(void *h_amp, uint16_t snd_size, const uint8_t *snd,
                               uint16_t buff_size, uint8_t *rcv)
{
    uint8_t reply[256];
    int len;

    if (h_amp != HANDLE || !connected) return ER_INVALID_AMPHDL;
    if (!snd || !rcv || snd_size < 3 || snd[0] + 3 != snd_size) return ER_BAD_PARAM;

    len = handle(snd[1], snd[2], snd + 3, snd[0], reply);
    if (trace) {
        int k;
        fprintf(stderr, "PTUSB >");
        for (k = 0; k < snd_size; k++) fprintf(stderr, " %02X", snd[k]);
        fprintf(stderr, "\nPTUSB < %02X %02X %02X", len, snd[1], snd[2]);
        for (k = 0; k < len; k++) fprintf(stderr, " %02X", reply[k]);
        fprintf(stderr, "\n");
    }
    if (len + 3 > buff_size) return ER_RCV_SIZE;
    rcv[0] = (uint8_t)len;
    rcv[1] = snd[1];
    rcv[2] = snd[2];
    memcpy(rcv + 3, reply, (size_t)len);
    return ER_OK;
}

/* user32's ReleaseDC, which the program calls after every exchange with the buffer addresses;
 * nothing to release here. */
intptr_t ReleaseDC(void *hwnd, void *hdc)
{
    (void)hwnd;
    (void)hdc;
    return 1;
}
