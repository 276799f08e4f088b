/* Stand-in for uusbsft.dll, the USB driver of the blood-pressure measuring device, together with a
 * plain stand-in for the device itself, in the same process and with no real USB. Opening the
 * device starts a device thread; the IN and OUT pipes are socket pairs whose host ends are the
 * small-integer handles that the kernel32 stand-in's ReadFile, WriteFile and CloseHandle take.
 * The device answers DataCommunication's vendor requests, keeps its menu, heater, clock and animal
 * info, and sends a measurement made from a few waveform parameters. The environment variable
 * BPDEV_TYPE (0, or 1 for the "Sipper") picks the product id it answers to; BPDEV_FAST=1 sends a
 * measurement's blocks without waiting. */
#include <errno.h>
#include <fcntl.h>
#include <math.h>
#include <poll.h>
#include <pthread.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/socket.h>
#include <time.h>
#include <unistd.h>
#ifndef M_PI
#define M_PI 3.14159265358979323846
#endif

/* ---- The protocol agreed with the terminal (mbUSBDLL's names); all block layouts are here ---- */
#define BLK 64            /* every IN block and OUT packet */
#define VENDOR 0x1A7A
#define PRODUCT_TYPE0 0x100
#define PRODUCT_TYPE1 0x110
#define UU_MASK_VENDOR 4
#define UU_MASK_PRODUCT 8
enum { VE_CMD = 1, VE_GET_TIME = 3, VE_GET_MENU = 4, VE_GET_STATE = 5, VE_PUT_TIME = 6,
       VE_TRANS_MENU = 10, VE_GET_ANIMAL = 12, VE_GET_VER = 14, VE_GET_TEMP = 15, VE_SET_TEMP = 16 };
enum { UP_CODE = 1, DOWN_CODE = 2, SS_CODE = 4, COMMAND_RESET = 0xFE };
enum { ID_MENU = 1, ID_RESULT1 = 2, ID_RESULT2 = 3, ID_AD = 4, ID_RESULT3 = 5, ANIMAL_BLOCK = 6,
       ID_FIRMWARE = 7, ID_PC_VERSION = 8 };
/* packed menu (VE_GET_MENU, VE_TRANS_MENU, ID_MENU bytes 1..8): 0 pressure ((mmHg-100)/10, signed),
 * 1 sensitivity 0-7, 2 Auto-S, 3 flags (Auto-P, DBP, USB, PRINT, SOUND, TIME), 4 speed 0-2,
 * 5 animal type 0-2, 6, 7 unused */
enum { MENU_PRESS = 0, MENU_SENSE = 1, MENU_SPEED = 4, MENU_TYPE = 5 };
/* ID_AD block (DataCommunication.ADDATA): 0 id, 1 SMT, 2-3 index of its first sample, 4-5 pulse
 * rate (bpm), 6 errf, 7 sense_ID, 8-63 14 (pressure, pulse) pairs, doubled */
enum { AD_SMT = 1, AD_INDEX = 2, AD_HR = 4, AD_ERRF = 6, AD_SENSE = 7, AD_DATA = 8, AD_PAIRS = 14 };
/* ag_result in three blocks (m_resultBuf): block 1 Int16 id1 Sbp Mbp Dbp hrtrt sk0 sk1 rrz Smt bc
 * autsta autcnt cnt Err, then timedata "yyMMddHHmmss" at 28, reservr; block 2 id2 and radd1 (31
 * Int16); block 3 id3 and radd2 (19 Int16). Pressures doubled, sk0/sk1/R points sample indices. */
enum { R_SBP = 1, R_MBP, R_DBP, R_HRTRT, R_SK0, R_SK1, R_RRZ, R_SMT, R_BC, R_AUTSTA, R_AUTCNT,
       R_CNT, R_ERR, R_TIMEDATA = 28, RADD1 = 31, RADD2 = 19 };
/* ANIMAL_BLOCK (m_AnimalBuf): 0 id, 1-8 animal no., 9-16 study no., 17-24 weight, 25-32 sex/age,
 * 33-63 comment; ID_FIRMWARE and ID_PC_VERSION: ASCII from byte 1. Heater (VE_GET_TEMP, 7 bytes):
 * 0 enable byte as set, 1-2 setting (0.1 degree), 3 on, 4-5 current, 6 heating. Clock (VE_GET_TIME,
 * VE_PUT_TIME, 8 bytes): BCD sec, min, hour, week, day, month, year (2 digits). */

static void put16(unsigned char *b, int at, int v) { b[at] = v & 0xFF; b[at + 1] = (v >> 8) & 0xFF; }

/* ---- The measurement's waveform ---- */
#define SAMPLES 4000
#define INFLATE 600       /* samples taken to pump the cuff up; it deflates to 0 over the rest */
#define MAX_R 50
#define AMAX 30.0         /* largest pulse, mmHg */
static const struct { int hr, sbp, dbp; } animal_params[2][3] = {
    { { 600, 115, 80 }, { 380, 125, 85 }, { 150, 130, 85 } }, /* type 0: mouse, rat, other */
    { { 180, 120, 80 }, { 110, 135, 85 }, { 150, 130, 85 } }, /* type 1: rabbit/monkey, dog, other */
};
static const int smt_of_type[3] = { 20, 40, 100 };         /* one sample every SMT/10 ms */

/* ---- The device's state (kept across opens) ---- */
static pthread_mutex_t mx = PTHREAD_MUTEX_INITIALIZER;
static int dev_type;
static unsigned char menu[8] = { 6, 3, 0, 0x24, 0, 0, 0, 0 }; /* 160 mmHg, USB and TIME on */
static unsigned char animal[BLK] = { ANIMAL_BLOCK };
static unsigned char heat_enable = 1;
static int heat_setting = 295, measurements;
static double heat_current = 250, heat_at, clock_base, clock_at;
static struct {
    int on, next, smt, nr;
    double t0, block_ms;
    char start[13];
    short pres[SAMPLES], puls[SAMPLES], radd[MAX_R];
} m;

/* ---- One open of the device: its pipes and thread ---- */
struct session {
    int id, quit, given, qn, in_host, in_dev, out_host, out_dev, wake[2];
    pthread_t th;
    unsigned char q[16][BLK];
};
static struct session *cur;
static int last_id;

static double now_ms(void)
{
    struct timespec t;
    clock_gettime(CLOCK_MONOTONIC, &t);
    return t.tv_sec * 1000.0 + t.tv_nsec / 1e6;
}

/* ---- Clock: seconds counted as if the device's local time were UTC ---- */
static double days_from_civil(int y, int mo, int d)
{
    y -= mo <= 2;
    int era = (y >= 0 ? y : y - 399) / 400, yoe = y - era * 400;
    int doy = (153 * (mo + (mo > 2 ? -3 : 9)) + 2) / 5 + d - 1;
    return era * 146097.0 + yoe * 365 + yoe / 4 - yoe / 100 + doy - 719468;
}

static void clock_now(struct tm *t)
{
    if (!clock_at) {
        time_t n = time(NULL);
        localtime_r(&n, t);
        clock_base = days_from_civil(t->tm_year + 1900, t->tm_mon + 1, t->tm_mday) * 86400 +
                     t->tm_hour * 3600 + t->tm_min * 60 + t->tm_sec;
        clock_at = now_ms();
    }
    time_t s = (time_t)(clock_base + (now_ms() - clock_at) / 1000);
    gmtime_r(&s, t);
}

static int bcd(int v) { return (v / 10) << 4 | v % 10; }
static int unbcd(int b) { return (b >> 4) * 10 + (b & 15); }

static void get_time(unsigned char *b)
{
    struct tm t;
    clock_now(&t);
    b[0] = bcd(t.tm_sec); b[1] = bcd(t.tm_min); b[2] = bcd(t.tm_hour); b[3] = bcd(t.tm_wday);
    b[4] = bcd(t.tm_mday); b[5] = bcd(t.tm_mon + 1); b[6] = bcd(t.tm_year % 100);
}

static void put_time(const unsigned char *b)
{
    clock_base = days_from_civil(2000 + unbcd(b[6]), unbcd(b[5]), unbcd(b[4])) * 86400 +
                 unbcd(b[2]) * 3600 + unbcd(b[1]) * 60 + unbcd(b[0]);
    clock_at = now_ms();
}

/* ---- Heater: on from 30.0 degrees; warms from 25.0 (or cools back) by 0.1 degree a second ---- */
static void heat_update(void)
{
    double t = now_ms(), step = heat_at ? (t - heat_at) / 1000 : 0;
    double target = heat_setting >= 300 ? heat_setting : 250;
    heat_current = heat_current < target ? fmin(target, heat_current + step)
                                         : fmax(target, heat_current - step);
    heat_at = t;
}

/* ---- Output: blocks go out on the IN pipe from the device thread ---- */
static void wake(struct session *s) { if (write(s->wake[1], "", 1) < 0) { /* already awake */ } }

static void queue(const unsigned char *b)
{
    if (cur->qn < 16) memcpy(cur->q[cur->qn++], b, BLK);
    wake(cur);
}

static void send_menu(void)
{
    unsigned char b[BLK] = { ID_MENU };
    memcpy(b + 1, menu, 8);
    queue(b);
}

static void send_text(int id, const char *text)
{
    unsigned char b[BLK] = { id };
    strncpy((char *)b + 1, text, BLK - 1);
    queue(b);
}

/* Writes one block, waiting while the pipe is full; -1 when the host has closed its end (the block
 * is lost then), -2 when the session ends. */
static int put(struct session *s, const unsigned char *b)
{
    size_t done = 0;
    while (done < BLK) {
        ssize_t r = send(s->in_dev, b + done, BLK - done, MSG_NOSIGNAL);
        if (r > 0) { done += r; continue; }
        if (r < 0 && errno == EINTR) continue;
        if (r < 0 && (errno != EAGAIN && errno != EWOULDBLOCK)) return -1;
        struct pollfd p[2] = { { s->in_dev, POLLOUT, 0 }, { s->wake[0], POLLIN, 0 } };
        poll(p, 2, -1);
        pthread_mutex_lock(&mx);
        int quit = s->quit;
        pthread_mutex_unlock(&mx);
        if (quit) return -2;
    }
    return 0;
}

/* ---- The measurement ---- */
static double cuff(int i, double pmax)
{
    return i < INFLATE ? pmax * i / INFLATE : pmax * (SAMPLES - 1 - i) / (SAMPLES - 1 - INFLATE);
}

/* A pulse's size at cuff pressure p: it starts at the systolic point, peaks at the mean point and
 * fades below the diastolic point. */
static double envelope(double p, double s, double d)
{
    double mp = (s + 2 * d) / 3;
    if (p > s) return 0;
    if (p >= mp) return AMAX * (0.3 + 0.7 * (s - p) / (s - mp));
    if (p >= d) return AMAX * (1 - 0.3 * (mp - p) / (mp - d));
    return p > d / 2 ? AMAX * 0.7 * (p - d / 2) / (d / 2) : 0;
}

static void start_measurement(void)
{
    int type = menu[MENU_TYPE] < 3 ? menu[MENU_TYPE] : 2, i;
    double pmax = (signed char)menu[MENU_PRESS] * 10 + 100;
    double ms = smt_of_type[type] / 10.0;
    double period = 60000.0 / animal_params[dev_type][type].hr / ms, rise = 0.15 * period;
    double sbp = animal_params[dev_type][type].sbp, dbp = animal_params[dev_type][type].dbp;
    struct tm t;
    const char *fast = getenv("BPDEV_FAST");

    memset(&m, 0, sizeof m);
    m.smt = smt_of_type[type];
    for (i = 0; i < SAMPLES; i++) m.pres[i] = (short)lround(2 * cuff(i, pmax));
    for (double b = INFLATE; b + period < SAMPLES && m.nr < MAX_R; b += period) {
        int r = (int)(b + rise + 0.5);
        double a = envelope(cuff(r, pmax), sbp, dbp);
        if (a <= 0) continue;
        m.radd[m.nr++] = r;
        for (i = (int)ceil(b); i < b + period && i < SAMPLES; i++)
            m.puls[i] = (short)lround(2 * (i <= r ? a * sin(M_PI / 2 * (i - b) / (r - b))
                                                  : a * exp(-(i - r) / (0.25 * period))));
    }
    clock_now(&t);
    strftime(m.start, sizeof m.start, "%y%m%d%H%M%S", &t);
    m.block_ms = fast && !strcmp(fast, "1") ? 0 : AD_PAIRS * ms / (menu[MENU_SPEED] % 3 + 1);
    m.t0 = now_ms();
    m.on = 1;
    wake(cur);
}

/* A/D block k: 14 samples from k*14; the pulse rate from the last two R points so far. */
static void ad_block(unsigned char *b, int k)
{
    int first = k * AD_PAIRS, j, hr = 0;
    memset(b, 0, BLK);
    b[0] = ID_AD;
    b[AD_SMT] = m.smt;
    put16(b, AD_INDEX, first);
    for (j = 1; j < m.nr && m.radd[j] < first + AD_PAIRS; j++)
        hr = (int)lround(60000.0 / ((m.radd[j] - m.radd[j - 1]) * m.smt / 10.0));
    put16(b, AD_HR, hr);
    b[AD_ERRF] = 0;
    b[AD_SENSE] = menu[MENU_SENSE] & 7;
    for (j = 0; j < AD_PAIRS && first + j < SAMPLES; j++) {
        put16(b, AD_DATA + 4 * j, m.pres[first + j]);
        put16(b, AD_DATA + 4 * j + 2, m.puls[first + j]);
    }
}

/* The three result blocks, computed from the samples sent. */
static void result_blocks(unsigned char b[3][BLK])
{
    int sk0 = 0, sk1 = 0, sbp = 0, mbp = 0, dbp = 0, hr = 0, rrz = 0, j;
    memset(b, 0, 3 * BLK);
    if (m.nr > 0) {
        sk0 = m.radd[0];
        sk1 = sk0;
        for (j = 1; j < m.nr; j++)
            if (m.puls[m.radd[j]] > m.puls[sk1]) sk1 = m.radd[j];
        for (j = 0; j < 4 && sk0 + j < SAMPLES; j++) if (m.pres[sk0 + j] > sbp) sbp = m.pres[sk0 + j];
        for (j = 0; j < 4 && sk1 + j < SAMPLES; j++) if (m.pres[sk1 + j] > mbp) mbp = m.pres[sk1 + j];
        dbp = (3 * mbp - sbp) / 2;
    }
    if (m.nr > 1) {
        double mean = (double)(m.radd[m.nr - 1] - m.radd[0]) / (m.nr - 1);
        rrz = (int)lround(mean);
        hr = (int)lround(60000.0 / (mean * m.smt / 10.0));
    }
    b[0][0] = ID_RESULT1;
    put16(b[0], 2 * R_SBP, sbp);
    put16(b[0], 2 * R_MBP, mbp);
    put16(b[0], 2 * R_DBP, dbp);
    put16(b[0], 2 * R_HRTRT, hr);
    put16(b[0], 2 * R_SK0, sk0);
    put16(b[0], 2 * R_SK1, sk1);
    put16(b[0], 2 * R_RRZ, rrz);
    put16(b[0], 2 * R_SMT, m.smt);
    put16(b[0], 2 * R_BC, m.nr);
    put16(b[0], 2 * R_CNT, measurements);
    put16(b[0], 2 * R_ERR, m.nr > 1 ? 0 : 1);
    memcpy(b[0] + R_TIMEDATA, m.start, 12);
    b[1][0] = ID_RESULT2;
    b[2][0] = ID_RESULT3;
    for (j = 0; j < m.nr; j++)
        put16(j < RADD1 ? b[1] : b[2], 2 + 2 * (j < RADD1 ? j : j - RADD1), m.radd[j]);
}

/* ---- The device thread ---- */
static void *device_main(void *arg)
{
    struct session *s = arg;
    unsigned char out[SAMPLES / AD_PAIRS + 24][BLK];
    unsigned char pkt[BLK];
    int have = 0, n, i, quit = 0;
    while (!quit) {
        int timeout = -1;
        pthread_mutex_lock(&mx);
        quit = s->quit;
        n = s->qn;
        memcpy(out, s->q, n * BLK);
        s->qn = 0;
        while (m.on && s == cur) {
            int blocks = (SAMPLES + AD_PAIRS - 1) / AD_PAIRS;
            if (m.next == blocks) {
                measurements++;
                result_blocks(&out[n]);
                n += 3;
                m.on = 0;
                break;
            }
            double due = m.t0 + (m.next + 1) * m.block_ms - now_ms();
            if (due > 0) { timeout = (int)ceil(due); break; }
            ad_block(out[n++], m.next++);
        }
        pthread_mutex_unlock(&mx);
        for (i = 0; i < n && !quit; i++) quit = put(s, out[i]) == -2;
        struct pollfd p[2] = { { s->out_dev, POLLIN, 0 }, { s->wake[0], POLLIN, 0 } };
        if (quit || poll(p, 2, timeout) <= 0) continue;
        if (p[1].revents) while (read(s->wake[0], pkt, sizeof pkt) > 0);
        if (p[0].revents) {
            ssize_t r = read(s->out_dev, pkt + have, BLK - have);
            if (r <= 0) { close(s->out_dev); s->out_dev = -1; continue; } /* host closed OUT */
            if ((have += r) < BLK) continue;
            have = 0;
            pthread_mutex_lock(&mx);
            if (pkt[0] == ANIMAL_BLOCK) memcpy(animal, pkt, BLK);
            if (pkt[0] == ID_PC_VERSION && s == cur) queue(pkt); /* the answer echoes the text */
            pthread_mutex_unlock(&mx);
        }
    }
    return NULL;
}

/* Host ends get handles above 2, so that no handle is 0 (which the terminal takes as "no pipe"). */
static int high(int fd)
{
    if (fd >= 0 && fd < 3) {
        int h = fcntl(fd, F_DUPFD, 3);
        close(fd);
        fd = h;
    }
    return fd;
}

/* Ends the open session: its thread stops, and the host's blocked ReadFile sees a broken pipe.
 * Called and returns with mx held. */
static void end_session(void)
{
    struct session *s = cur;
    if (!s) return;
    cur = NULL;
    m.on = 0;
    s->quit = 1;
    wake(s);
    pthread_mutex_unlock(&mx);
    pthread_join(s->th, NULL);
    close(s->in_dev);
    if (s->out_dev >= 0) close(s->out_dev);
    close(s->wake[0]);
    close(s->wake[1]);
    if (!(s->given & 1)) close(s->in_host);
    if (!(s->given & 2)) close(s->out_host);
    free(s);
    pthread_mutex_lock(&mx);
}

static int is_open(void *husb) { return cur && (intptr_t)husb == cur->id; }

static int is_pipe(void *h)
{
    return cur && ((intptr_t)h == cur->in_host || (intptr_t)h == cur->out_host);
}

/* ---- The driver's entry points ---- */

/* Opens the device when it matches the masked vendor and product; a new open replaces an older one. */
void *Uusbd_Open_mask(uint32_t flag, uint8_t cls, uint8_t subclass, uint16_t vendor,
                      uint16_t product, uint8_t bcd_device)
{
    const char *t = getenv("BPDEV_TYPE");
    int type = t && atoi(t) == 1, in[2], out[2];
    if (((flag & UU_MASK_VENDOR) && vendor != VENDOR) ||
        ((flag & UU_MASK_PRODUCT) && product != (type ? PRODUCT_TYPE1 : PRODUCT_TYPE0)))
        return (void *)(intptr_t)-1;
    struct session *s = calloc(1, sizeof *s);
    if (socketpair(AF_UNIX, SOCK_STREAM, 0, in) || socketpair(AF_UNIX, SOCK_STREAM, 0, out) ||
        pipe(s->wake)) {
        free(s);
        return (void *)(intptr_t)-1;
    }
    s->in_host = high(in[0]);
    s->in_dev = in[1];
    s->out_host = high(out[0]);
    s->out_dev = out[1];
    shutdown(s->in_host, SHUT_WR);
    shutdown(s->out_host, SHUT_RD);
    fcntl(s->in_dev, F_SETFL, O_NONBLOCK);
    fcntl(s->wake[0], F_SETFL, O_NONBLOCK);
    fcntl(s->wake[1], F_SETFL, O_NONBLOCK);
    pthread_mutex_lock(&mx);
    end_session();
    dev_type = type;
    s->id = ++last_id;
    cur = s;
    pthread_create(&s->th, NULL, device_main, s);
    pthread_mutex_unlock(&mx);
    return (void *)(intptr_t)s->id;
}

void Uusbd_Close(void *husb)
{
    pthread_mutex_lock(&mx);
    if (is_open(husb)) end_session();
    pthread_mutex_unlock(&mx);
}

/* 0 when the handle is the open device, else 1 (UU_CHECK_NOTOPEN). */
uint32_t Uusbd_Check(void *husb)
{
    pthread_mutex_lock(&mx);
    int open = is_open(husb);
    pthread_mutex_unlock(&mx);
    return open ? 0 : 1;
}

/* Pipe 0 is IN (device to host), 1 is OUT. */
void *Uusbd_OpenPipe(void *husb, uint8_t interface_num, uint8_t pipe_num)
{
    intptr_t h = -1;
    pthread_mutex_lock(&mx);
    if (is_open(husb) && pipe_num < 2) {
        h = pipe_num ? cur->out_host : cur->in_host;
        cur->given |= 1 << pipe_num;
    }
    pthread_mutex_unlock(&mx);
    return (void *)h;
}

int Uusbd_ResetPipe(void *handle)
{
    pthread_mutex_lock(&mx);
    int ok = is_pipe(handle);
    pthread_mutex_unlock(&mx);
    return ok;
}

int Uusbd_AbortPipe(void *handle) { return Uusbd_ResetPipe(handle); }

int Uusbd_ResetDevice(void *husb)
{
    pthread_mutex_lock(&mx);
    int ok = is_open(husb);
    if (ok) m.on = 0;
    pthread_mutex_unlock(&mx);
    return ok;
}

int Uusbd_VendorRequest(void *husb, int dir_in, uint8_t recipient, uint8_t request,
                        uint16_t value, uint16_t index, uint16_t length, uint8_t *data)
{
    unsigned char reply[8] = { 0 };
    int n = 0, ok = 1, len = data ? length : 0;
    pthread_mutex_lock(&mx);
    if (!is_open(husb)) {
        pthread_mutex_unlock(&mx);
        return 0;
    }
    switch (request) {
    case VE_CMD:
        if (value == SS_CODE) {
            if (m.on) m.on = 0;
            else start_measurement();
        } else if (value == UP_CODE || value == DOWN_CODE) {
            signed char p = (signed char)menu[MENU_PRESS];
            if (value == UP_CODE && p < 25) p++;
            if (value == DOWN_CODE && p > -4) p--;
            menu[MENU_PRESS] = (unsigned char)p;
            send_menu();
        } else if (value == COMMAND_RESET) {
            m.on = 0;
        }
        break;
    case VE_GET_TIME: get_time(reply); n = 8; break;
    case VE_PUT_TIME: if (len >= 7) put_time(data); break;
    case VE_GET_MENU: memcpy(reply, menu, 8); n = 8; break;
    case VE_TRANS_MENU:
        if (len) memcpy(menu, data, len < 8 ? len : 8);
        send_menu();
        break;
    case VE_GET_STATE: reply[0] = m.on; n = 1; break;
    case VE_GET_ANIMAL: animal[0] = ANIMAL_BLOCK; queue(animal); break;
    case VE_GET_VER: send_text(ID_FIRMWARE, "FW 1.00"); break;
    case VE_GET_TEMP:
        heat_update();
        reply[0] = heat_enable;
        put16(reply, 1, heat_setting);
        reply[3] = heat_setting >= 300;
        put16(reply, 4, (int)lround(heat_current));
        reply[6] = heat_setting >= 300 && heat_current < heat_setting;
        n = 7;
        break;
    case VE_SET_TEMP:
        if (len >= 3) {
            heat_update();
            heat_enable = data[0];
            heat_setting = (short)(data[1] | data[2] << 8);
        }
        break;
    default: ok = 0;
    }
    if (dir_in && data) memcpy(data, reply, n < length ? n : length);
    pthread_mutex_unlock(&mx);
    return ok;
}
