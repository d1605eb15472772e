/*
 * Stand-in for COMM32.dll, the driver of the shock-absorber test machine, built as libCOMM32.so
 * so that the program's Declare statements load it under Mono. It simulates the machine: a crank
 * with its own stroke drives a shock absorber; position follows the crank angle, velocity is its
 * derivative, force = damping x velocity (compression and rebound differ) + spring x position +
 * preload, and the temperature rises with the work done. Speed follows the last PWM frame (share
 * of the drive's top speed) or, in closed loop, the REF frame (rpm). While recording it makes one
 * sample per elapsed millisecond into a FIFO. Everything comes from the commands it was given.
 */
#include <math.h>
#include <stdint.h>
#include <string.h>
#include <time.h>

#define FIFO_MAX 200000
#define CHANNELS 7
#define TOP_RPM 400.0          /* drive's top speed at PWM 1023 */
#define STROKE_MM 50.0         /* crank stroke */
#define MID_MM 50.0            /* middle of the stroke on the 100 mm potentiometer */
#define POT_COUNTS_MM (1023.0 / 100.0)
#define LC_COUNTS_KG 100.0     /* load cell sensitivity */
#define LC_ZERO_COUNTS 2000.0  /* load cell reading with no force */
#define DAMP_COMP 0.30         /* kg per mm/s */
#define DAMP_REB 0.55
#define SPRING_KG_MM 0.40
#define PRELOAD_KG 12.0
#define AMBIENT_C 22.0

enum { K_PWM = 207, K_REF = 210, K_T_OFFSET = 212, K_MIN_PWM = 213, K_PWM_RATE = 214, K_LC_ZERO = 218, K_LC_SCALE = 219 };

static float fifo[FIFO_MAX][CHANNELS];
static int fifo_head, fifo_count;
static int is_open, recording;
static int pwm, min_pwm, pwm_rate, ref_rpm, closed_loop, t_offset, lc_zero, lc_scale;
static short filters[3];
static double rpm, angle, temp = AMBIENT_C, last_clock, heartbeat;
static float scale[CHANNELS] = {1, 1, 1, 1, 1, 1, 1}, offset[CHANNELS];
static char text_msg[48];
static int text_pending;
static unsigned char frame[4];
static int frame_len;

static double now(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    return ts.tv_sec + ts.tv_nsec * 1e-9;
}

static double pos_mm(void) { return MID_MM + STROKE_MM / 2 * sin(angle); }
static double vel_mm_s(void) { return STROKE_MM / 2 * cos(angle) * rpm * 2 * M_PI / 60; }

static double force_kg(void)
{
    double v = vel_mm_s();
    return (v > 0 ? DAMP_COMP : DAMP_REB) * v + SPRING_KG_MM * (pos_mm() - MID_MM) + PRELOAD_KG;
}

static double raw(int ch)
{
    switch (ch) {
    case 0: return pos_mm() * POT_COUNTS_MM;
    case 1: return LC_ZERO_COUNTS + force_kg() * LC_COUNTS_KG;
    case 2: return temp + t_offset;
    case 3: return rpm;
    case 6: return vel_mm_s() * POT_COUNTS_MM;
    }
    return 0;
}

static float value(int ch)
{
    if (ch == 0 || ch == 1) return (float)((raw(ch) - offset[ch]) * scale[ch]);
    if (ch == 6) return (float)(raw(6) * scale[0]);
    if (ch == 4 || ch == 5) return value(ch - 4);
    return (float)raw(ch);
}

static double target_rpm(void)
{
    int p = pwm;
    if (closed_loop) return ref_rpm;
    if (p > 0 && p < min_pwm) p = min_pwm;
    if (p > 1023) p = 1023;
    return p * TOP_RPM / 1023.0;
}

/* One millisecond of the machine. */
static void step(void)
{
    const double dt = 0.001;
    double target = target_rpm(), diff = target - rpm, max_change;

    if (pwm_rate > 0) {
        max_change = pwm_rate * TOP_RPM / 1023.0 * dt;
        rpm += diff > max_change ? max_change : diff < -max_change ? -max_change : diff;
    } else {
        rpm += diff * dt / 0.15;
    }
    if (target == 0 && fabs(rpm) < 0.5) rpm = 0;

    angle = fmod(angle + rpm / 60 * 2 * M_PI * dt, 2 * M_PI);
    temp += fabs(force_kg() * vel_mm_s()) * 1.5e-5 * dt - (temp - AMBIENT_C) * 0.002 * dt;
    if (recording && fifo_count < FIFO_MAX) {
        float *s = fifo[(fifo_head + fifo_count) % FIFO_MAX];
        for (int c = 0; c < CHANNELS; c++) s[c] = value(c);
        fifo_count++;
    }
}

static void set_text(void)
{
    strcpy(text_msg, "SHK: 2.1 machine stand-in");
    text_pending = 1;
}

static void advance(void)
{
    double t = now();
    int n;

    if (!is_open) return;
    n = (int)((t - last_clock) / 0.001);
    if (n > 60000) n = 60000;
    for (int i = 0; i < n; i++) step();
    last_clock += n * 0.001;
    if (t - last_clock > 1) last_clock = t;
    /* The machine announces itself about once a second while the line is open. */
    if (t - heartbeat >= 1) {
        heartbeat = t;
        set_text();
    }
}

short COMM_Open_Connection(short port, int baud)
{
    (void)baud;
    if (port <= 0) return 0;
    is_open = 1;
    last_clock = heartbeat = now();
    set_text();
    return 1;
}

void COMM_Close_Connection(void) { is_open = recording = fifo_count = 0; }

float COMM_Get_CH_Value(short ch, int pNext)
{
    float v;

    advance();
    if (ch < 0 || ch >= CHANNELS) return 0;
    if (fifo_count == 0) return value(ch);
    v = fifo[fifo_head][ch];
    if (pNext) {
        fifo_head = (fifo_head + 1) % FIFO_MAX;
        fifo_count--;
    }
    return v;
}

int COMM_Get_CH_Raw(short ch)
{
    advance();
    return (int)lround(raw(ch));
}

short COMM_Get_FIFO_Size(void)
{
    advance();
    return (short)(fifo_count > 32767 ? 32767 : fifo_count);
}

void COMM_Start_Record(void)
{
    advance();
    if (!recording) fifo_count = 0;
    recording = 1;
}

void COMM_Stop_Record(void)
{
    advance();
    recording = fifo_count = 0;
}

void COMM_Set_Scales(short ch, float new_scale, float new_offset)
{
    advance();
    if (ch < 0 || ch >= CHANNELS) return;
    scale[ch] = new_scale;
    offset[ch] = new_offset;
}

short COMM_Is_Connected(void) { return (short)is_open; }

short COMM_Get_Text_Msg(char *msg)
{
    advance();
    if (!text_pending) return 0;
    strcpy(msg, text_msg);
    text_pending = 0;
    return 1;
}

static void command(int key, int v)
{
    switch (key) {
    case K_PWM: pwm = v; closed_loop = 0; break;
    case K_REF: ref_rpm = v; closed_loop = 1; break;
    case K_T_OFFSET: t_offset = v > 127 ? v - 256 : v; break;
    case K_MIN_PWM: min_pwm = v; break;
    case K_PWM_RATE: pwm_rate = v; break;
    case K_LC_ZERO: lc_zero = v; break;
    case K_LC_SCALE: lc_scale = v; break;
    }
}

/* Frames are [key][low][high][key xor low xor high]; single bytes R, S and 38 outside frames. */
void COMM_OutputB(short b)
{
    unsigned char c = (unsigned char)b;

    advance();
    if (!is_open) return;
    if (frame_len > 0) {
        frame[frame_len++] = c;
        if (frame_len == 4) {
            frame_len = 0;
            if ((frame[0] ^ frame[1] ^ frame[2]) == frame[3]) command(frame[0], frame[1] | frame[2] << 8);
        }
        return;
    }
    switch (c) {
    case K_PWM: case K_REF: case K_T_OFFSET: case K_MIN_PWM: case K_PWM_RATE: case K_LC_ZERO: case K_LC_SCALE:
        frame[frame_len++] = c;
        break;
    case 0x52: COMM_Start_Record(); break;
    case 0x53: COMM_Stop_Record(); break;
    case 38: set_text(); break;
    }
}

void COMM_SetFilters(short pos_IIR, short cell_IIR, short vel_FIR)
{
    filters[0] = pos_IIR;
    filters[1] = cell_IIR;
    filters[2] = vel_FIR;
}

void COMM_GetVersion(char *version_str) { strcpy(version_str, "COMM32 stand-in 1.0"); }
