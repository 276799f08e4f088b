/* Stand-in for CpranaLibrary.dll, the maker's native analysis and packing library, which cannot be
 * had. BP10Edit (MD_dll) and BPTerm10 (mbUSBDLL) call it through DllImport, Cdecl. Only the called
 * entry points are here, with the types of the VB declarations (Short = int16_t, Integer = int32_t,
 * an array or a ByRef argument = a pointer to its first element). Plain portable C: it computes
 * everything from the data handed in.
 *
 * Values are kept doubled: pressures and A/D samples are the shown value times 2 (Hint halves).
 * One A/D channel holds 4000 samples; sample indices count from 0. */
#include <stdint.h>
#include <string.h>

#define NSAMP 4000
#define NRADD 100 /* FileProcessing._m_radd holds 100 entries */
#define NFILE_RADD 64 /* a recording holds 64 R points */
#define NO_FIT (-32768) /* frm_Edit.ReSetFittingVal: no curve at this sample */

/* ---- packing of one A/D channel (pack8 writes it, upack8x reads it) ----------------------------
 * Layout, as FileProcessing.upack8x1 reads it:
 *   2 bytes  length of the whole block in bytes, these two included (little-endian)
 *   2 bytes  the first sample (Int16, little-endian)
 *   then one code byte per step, each giving the next samples as deltas from the sample before:
 *   - odd code: a run of n 4-bit deltas, n = (code as signed char >> 1) & 0xFF, two per byte (low
 *     nibble first; an odd n leaves the last high nibble unused). Each nibble is a delta 0..15,
 *     unsigned, as upack8x1 reads it.
 *   - low bits 10: one delta in the code byte itself, (code as signed char) >> 2, -32..31.
 *   - low bits 00: one 14-bit delta: the code byte and the next read as an Int16, >> 2
 *     (-8192..8191); upack8x1 then steps over one more byte, so the code takes 3 bytes.
 * Samples add up in 16 bits (they wrap). */

static int asr(int v, int s) /* arithmetic shift right, also for negative v */
{
    return v >= 0 ? v >> s : -((-v - 1) >> s) - 1;
}

static int next_block; /* where the block after the last one read starts (continue_f = 1) */

/* Unpacks one block into dest (up to 4000 samples). continue_f 0 reads from src + srcStart, 1
 * goes on right after the block read before. Returns the number of samples less one, as upack8x1
 * does (3999 for a full channel), and 0 for bad data: a block shorter than its first sample, a code
 * whose bytes run past the block's length, or more than 4000 samples. */
int16_t upack8x(int16_t *dest, const uint8_t *src, int16_t continue_f, int16_t srcStart)
{
    int p = continue_f ? next_block : srcStart;
    int len, end, q, cnt, cur;
    if (p < 0)
        return 0;
    len = src[p] | (src[p + 1] << 8);
    end = p + len;
    next_block = end;
    if (len < 4)
        return 0;
    cur = (int16_t)(src[p + 2] | (src[p + 3] << 8));
    dest[0] = (int16_t)cur;
    cnt = 1;
    q = p + 4;
    while (q < end) {
        int code = src[q++];
        int sc = (int8_t)code;
        if (code & 1) {
            int n = asr(sc, 1) & 0xFF, i;
            if (q + (n + 1) / 2 > end || cnt + n > NSAMP)
                return 0;
            for (i = 0; i < n; i++) {
                int nib = (i & 1) ? src[q++] >> 4 : src[q] & 0x0F;
                cur = (int16_t)(cur + nib);
                dest[cnt++] = (int16_t)cur;
            }
            if (n & 1)
                q++;
            continue;
        }
        if (cnt >= NSAMP)
            return 0;
        if ((code & 3) == 2) {
            cur = (int16_t)(cur + asr(sc, 2));
        } else {
            if (q + 2 > end)
                return 0;
            cur = (int16_t)(cur + asr((int16_t)(code | (src[q] << 8)), 2));
            q += 2;
        }
        dest[cnt++] = (int16_t)cur;
    }
    return (int16_t)(cnt - 1);
}

/* The step from the sample before to src[j], where the run that starts at i begins from cur, the
 * value the reader has. */
static int step(const int16_t *src, int j, int i, int cur)
{
    return (int16_t)(src[j] - (j > i ? src[j - 1] : cur));
}

/* Packs n samples of src into buf as one block (layout above), its length in the first two bytes.
 * The block never grows past max(2n, n+3) bytes, so 4000 samples fit Write2File's 8000-byte
 * buffer: every step keeps room for the samples left at one byte each. Steps 0..15 go in runs
 * (from three on), -32..31 in the code byte, larger ones in 3-byte codes. The samples come back
 * exactly when the steps stay within 14 bits and the block fits (A/D curves do; noise whose steps
 * mostly pass 31 does not): a step that does not fit is cut to what does, and the next steps are
 * taken from the value the reader gets, so it catches up. */
void pack8(int16_t n, uint8_t *buf, const int16_t *src)
{
    int cap, pos = 4, i = 1, cur;
    if (n > NSAMP)
        n = NSAMP;
    cap = 2 * n > n + 3 ? 2 * n : n + 3;
    if (n <= 0) {
        buf[0] = 2;
        buf[1] = 0;
        return;
    }
    cur = src[0];
    buf[2] = (uint8_t)((uint16_t)cur & 0xFF);
    buf[3] = (uint8_t)((uint16_t)cur >> 8);
    while (i < n) {
        int left = n - 1 - i; /* samples after this one */
        int d = step(src, i, i, cur);
        int k = 0;
        while (k < 63 && i + k < n && step(src, i + k, i, cur) >= 0 && step(src, i + k, i, cur) <= 15)
            k++;
        if (k >= 3) {
            int j;
            buf[pos++] = (uint8_t)(k << 1 | 1);
            for (j = i; j < i + k; j += 2)
                buf[pos++] = (uint8_t)(step(src, j, i, cur) | (j + 1 < i + k ? step(src, j + 1, i, cur) << 4 : 0));
            cur = src[i + k - 1];
            i += k;
            continue;
        }
        if ((d < -32 || d > 31) && pos + 3 + left <= cap) {
            uint16_t v;
            if (d < -8192)
                d = -8192;
            if (d > 8191)
                d = 8191;
            v = (uint16_t)(d * 4);
            buf[pos++] = (uint8_t)(v & 0xFF);
            buf[pos++] = (uint8_t)((v >> 8) & 0xFF);
            buf[pos++] = 0;
        } else {
            if (d < -32)
                d = -32;
            if (d > 31)
                d = 31;
            buf[pos++] = (uint8_t)((d * 4 + 2) & 0xFF);
        }
        cur = (int16_t)(cur + d);
        i++;
    }
    buf[0] = (uint8_t)(pos & 0xFF);
    buf[1] = (uint8_t)(pos >> 8);
}

/* ---- small helpers --------------------------------------------------------------------------- */

/* The shown value of a doubled one: Hint(2 * v) = v (an odd value rounds down, as x >> 1). */
int16_t Hint(int16_t x)
{
    return (int16_t)asr(x, 1);
}

/* The largest of four. */
int16_t exmn4(int16_t a, int16_t b, int16_t c, int16_t d)
{
    int16_t m = a;
    if (b > m)
        m = b;
    if (c > m)
        m = c;
    if (d > m)
        m = d;
    return m;
}

/* Heart rate in bpm from R points r[0..cnt-1] (sample indices) at smt/10 ms per sample:
 * round(60000 / (mean R-R interval * smt / 10)), mean interval = (last - first) / (cnt - 1);
 * 0 with fewer than two points. */
static int16_t rate(const int16_t *r, int cnt, int smt)
{
    double ms;
    if (cnt < 2 || smt <= 0 || r[cnt - 1] <= r[0])
        return 0;
    ms = (double)(r[cnt - 1] - r[0]) / (cnt - 1) * smt / 10.0;
    ms = 60000.0 / ms + 0.5;
    return (int16_t)(ms > 32767 ? 32767 : ms);
}

/* The same rate from an R-point list that ends at its first 0 (at most the 64 of a recording). */
int16_t exhrtrt(const int16_t *radd, int16_t smt)
{
    int cnt = 0;
    while (cnt < NFILE_RADD && radd[cnt] != 0)
        cnt++;
    return rate(radd, cnt, smt);
}

/* ---- analysis: data handed over, then CalcCureFitA/E, then the get calls ---------------------- */

static int16_t adbuf[4][NSAMP]; /* channel 0 pressure, 2 pulse */
static int16_t radd_in[NRADD + 1]; /* R points handed in, 0 ends them */
static int16_t bc_in, smt_in, bpmf_in;
static int floor_amp; /* smallest pulse amplitude (doubled) counted, from the sensitivity */
static int16_t fit[NSAMP];
static int16_t err_out, sk0_out, sk1_out, rrz_out, hrtrt_out;

void fillAdbufArray(const int16_t *adbf, int16_t index)
{
    if (index >= 0 && index < 4)
        memcpy(adbuf[index], adbf, sizeof adbuf[index]);
}

void fillRaddArray(const int16_t *src, int32_t size)
{
    int i;
    memset(radd_in, 0, sizeof radd_in);
    for (i = 0; i < size && i < NRADD; i++)
        radd_in[i] = src[i];
}

void fillBcAndsmt(int16_t bc, int16_t smt)
{
    bc_in = bc;
    smt_in = smt;
}

void fillBpmf(int16_t bpmf)
{
    bpmf_in = bpmf;
}

/* Sets the conditions of the next analysis from the sensor id (the menu sensitivity, 0-7: the
 * higher, the smaller a pulse that still counts: 2 * (8 - id) doubled units) and clears the
 * results of the last one. Returns 0. */
int16_t setCondition(void)
{
    int bc = bc_in < 0 ? 0 : bc_in > 7 ? 7 : bc_in;
    int i;
    floor_amp = 2 * (8 - bc);
    err_out = sk0_out = sk1_out = rrz_out = hrtrt_out = 0;
    for (i = 0; i < NSAMP; i++)
        fit[i] = NO_FIT;
    return 0;
}

/* Pulse peaks of the pulse channel, used when no R points are handed in: a peak is a top that
 * rises at least floor_amp above the trough before it and falls at least floor_amp after it. */
static int find_peaks(const int16_t *q, int16_t *r, int max)
{
    int cnt = 0, i, rising = 1, lo = q[0], hi = q[0], at = 0;
    for (i = 1; i < NSAMP && cnt < max; i++) {
        if (rising) {
            if (q[i] > hi) {
                hi = q[i];
                at = i;
            }
            if (q[i] < lo) {
                lo = hi = q[i];
                at = i;
            }
            if (hi - lo >= floor_amp && hi - q[i] >= floor_amp) {
                if (at > 0 && at < NSAMP - 3)
                    r[cnt++] = (int16_t)at;
                rising = 0;
                lo = q[i];
            }
        } else if (q[i] < lo) {
            lo = q[i];
        } else if (q[i] - lo >= floor_amp) {
            rising = 1;
            hi = q[i];
            at = i;
        }
    }
    return cnt;
}

/* The analysis (both device types):
 * 1. "Air" (&H5) when the cuff never inflates: the pressure channel stays below 20 mmHg.
 * 2. R points: those handed in (increasing, 1..3996, up to the first that is not), else the peaks
 *    found in the pulse channel. rrz = their mean R-R interval in samples, the heart rate from
 *    them as exhrtrt.
 * 3. Each pulse's amplitude: the pulse channel at its R point less the lowest value since the R
 *    point before (the first looks back as far as the interval to the next one).
 * 4. The fitted curve: those amplitudes joined by straight lines from the first R point to the
 *    last (doubled, as the samples), -32768 outside.
 * 5. Deflation starts at the highest pressure. A pulse after it counts when its amplitude reaches
 *    floor_amp and a tenth of the largest. sk0 (SBP point) = the first pulse that counts,
 *    sk1 (MBP point) = the largest pulse after it, 0 when bpmf is 0.
 * 6. "Lo" (&H10) when no pulse counts, &H11 when fewer than three do (too few to tell the rise
 *    and fall of the pulses); the markers are 0 then. */
static void analyse(void)
{
    const int16_t *p = adbuf[0], *q = adbuf[2];
    int16_t r[NRADD];
    int amp[NRADD];
    int n = 0, i, top = 0, maxamp = 0, counted = 0, first = -1, best = -1;

    setCondition();
    for (i = 1; i < NSAMP; i++)
        if (p[i] > p[top])
            top = i;
    if (p[top] < 40) {
        err_out = 5;
        return;
    }

    while (n < NRADD && radd_in[n] > (n ? radd_in[n - 1] : 0) && radd_in[n] < NSAMP - 3) {
        r[n] = radd_in[n];
        n++;
    }
    if (n == 0)
        n = find_peaks(q, r, NRADD);
    if (n >= 2)
        rrz_out = (int16_t)((r[n - 1] - r[0] + (n - 1) / 2) / (n - 1));
    hrtrt_out = rate(r, n, smt_in);

    for (i = 0; i < n; i++) {
        int from = i ? r[i - 1] : (n > 1 ? 2 * r[0] - r[1] : 0), j, lo = q[r[i]];
        for (j = from < 0 ? 0 : from; j < r[i]; j++)
            if (q[j] < lo)
                lo = q[j];
        amp[i] = q[r[i]] - lo;
        if (r[i] >= top && amp[i] > maxamp)
            maxamp = amp[i];
    }
    for (i = 0; i < n; i++) {
        int j, to = i + 1 < n ? r[i + 1] : r[i];
        for (j = r[i]; j <= to; j++)
            fit[j] = (int16_t)(to == r[i] ? amp[i]
                                          : amp[i] + (amp[i + 1] - amp[i]) * (j - r[i]) / (to - r[i]));
    }

    for (i = 0; i < n; i++) {
        if (r[i] < top || amp[i] < floor_amp || amp[i] * 10 < maxamp)
            continue;
        counted++;
        if (first < 0)
            first = i;
        if (best < 0 || amp[i] > amp[best])
            best = i;
    }
    if (counted == 0) {
        err_out = 0x10;
        return;
    }
    if (counted < 3) {
        err_out = 0x11;
        return;
    }
    sk0_out = r[first];
    sk1_out = bpmf_in ? r[best] : 0;
}

/* BP2010A recordings. */
void CalcCureFitA(void)
{
    analyse();
}

/* Every other device type: the same analysis. */
void CalcCureFitE(void)
{
    analyse();
}

int16_t getErr(void)
{
    return err_out;
}

void getSMD(int16_t *sk0, int16_t *sk1, int16_t *rrz)
{
    *sk0 = sk0_out;
    *sk1 = sk1_out;
    *rrz = rrz_out;
}

void getFittingArray(int16_t *a, int32_t size)
{
    int i;
    for (i = 0; i < size && i < NSAMP; i++)
        a[i] = fit[i];
}

int16_t gethrtrt(void)
{
    return hrtrt_out;
}
