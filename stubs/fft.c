/* fft.c - a stand-in for the program's numerical library (fft.dll), written from the
 * program's calls (the Declare statements in FrmMain.vb / FrmMain.8.vb and their callers).
 * Only the entry points the program declares are provided.
 *
 * Byte helpers: argument a is the most significant byte, the last argument the least
 * significant one (frames are little-endian; callers pass/append the bytes reversed).
 * Analysis chain (frmMain.11.vb ExecFFT):
 *   FFT_BunRi    RcvDat word: bit 0 = excitation bit, bits 15..1 = response (signed counts).
 *                input[i]  = OFS + (bit ? +AMP : -AMP), output[i] = word >> 1.
 *   FFT_EnZan    x + j*y = sum_n src[n] * exp(-j*2*pi*k*n/N), radix-2, N a power of two.
 *   FFT_ShinPuku P[k]  = gain of output over input in dB, 20*log10(|O|/|I|).
 *   FFT_ISou     PH[k] = phase of output over input in degrees, arg(O/I), in (-180, 180].
 *                Both fill N bins; W is a smoothing width in bins (<= 1: the bin alone),
 *                averaging the auto and cross spectra over the W bins centred on k.
 *   FFT_SyuHaSu  F[k]  = k / (N * mag1 * mag2) Hz (mag1 * mag2 = sampling period in s).
 * Status returns: 0 ok, -1 bad arguments.
 */
#include <math.h>
#include <stdint.h>
#include <stddef.h>

#define PI 3.14159265358979323846

short UTY_StoB(short s, uint8_t *a, uint8_t *b)
{
    uint16_t u = (uint16_t)s;
    if (!a || !b) return -1;
    *a = (uint8_t)(u >> 8); *b = (uint8_t)u;
    return 0;
}

short UTY_BtoS(uint8_t a, uint8_t b) { return (short)(uint16_t)((a << 8) | b); }

int UTY_BtoL(uint8_t a, uint8_t b, uint8_t c, uint8_t d)
{
    return (int32_t)(((uint32_t)a << 24) | ((uint32_t)b << 16) | ((uint32_t)c << 8) | d);
}

short UTY_LtoB(int l, uint8_t *a, uint8_t *b, uint8_t *c, uint8_t *d)
{
    uint32_t u = (uint32_t)l;
    if (!a || !b || !c || !d) return -1;
    *a = (uint8_t)(u >> 24); *b = (uint8_t)(u >> 16); *c = (uint8_t)(u >> 8); *d = (uint8_t)u;
    return 0;
}

short FFT_Ping(short i) { return i; }

/* V and R (ByRef String, ANSI) arrive as pointers; both strings are left untouched. */
int FFT_Version(char **v, char **r) { (void)v; (void)r; return 1; }

int FFT_BunRi(double *in, double *out, const short *rcv, double amp, double ofs, int n)
{
    if (!in || !out || !rcv || n <= 0) return -1;
    for (int i = 0; i < n; i++) {
        in[i] = ofs + ((rcv[i] & 1) ? amp : -amp);
        out[i] = floor(rcv[i] / 2.0);            /* bits 15..1 as a signed value */
    }
    return 0;
}

int FFT_EnZan(double *x, double *y, const double *src, int n)
{
    if (!x || !y || !src || n < 1 || (n & (n - 1))) return -1;
    for (int i = 0, j = 0; i < n; i++) {          /* bit-reversed copy */
        x[j] = src[i]; y[j] = 0;
        for (int m = n >> 1; m && ((j ^= m) & m) == 0; m >>= 1) ;
    }
    for (int len = 2; len <= n; len <<= 1)
        for (int k = 0; k < len / 2; k++) {
            double wr = cos(-2 * PI * k / len), wi = sin(-2 * PI * k / len);
            for (int i = k; i < n; i += len) {
                int j = i + len / 2;
                double tr = x[j] * wr - y[j] * wi, ti = x[j] * wi + y[j] * wr;
                x[j] = x[i] - tr; y[j] = y[i] - ti;
                x[i] += tr; y[i] += ti;
            }
        }
    return 0;
}

/* Sums over the W bins centred on k: |I|^2, |O|^2 and O*conj(I). */
static void spectra(const double *ix, const double *iy, const double *ox, const double *oy,
                    int w, int n, int k, double *pi, double *po, double *cr, double *ci)
{
    int lo = k - (w > 1 ? (w - 1) / 2 : 0), hi = k + (w > 1 ? w / 2 : 0);
    *pi = *po = *cr = *ci = 0;
    for (int j = lo < 0 ? 0 : lo; j <= hi && j < n; j++) {
        *pi += ix[j] * ix[j] + iy[j] * iy[j];
        *po += ox[j] * ox[j] + oy[j] * oy[j];
        *cr += ox[j] * ix[j] + oy[j] * iy[j];
        *ci += oy[j] * ix[j] - ox[j] * iy[j];
    }
}

int FFT_ShinPuku(double *p, const double *ix, const double *iy, const double *ox, const double *oy, int w, int n)
{
    if (!p || !ix || !iy || !ox || !oy || n <= 0) return -1;
    for (int k = 0; k < n; k++) {
        double si, so, cr, ci;
        spectra(ix, iy, ox, oy, w, n, k, &si, &so, &cr, &ci);
        p[k] = (si > 0 && so > 0) ? 10 * log10(so / si) : 0;
    }
    return 0;
}

int FFT_ISou(double *ph, const double *ix, const double *iy, const double *ox, const double *oy, int w, int n)
{
    if (!ph || !ix || !iy || !ox || !oy || n <= 0) return -1;
    for (int k = 0; k < n; k++) {
        double si, so, cr, ci;
        spectra(ix, iy, ox, oy, w, n, k, &si, &so, &cr, &ci);
        ph[k] = (cr != 0 || ci != 0) ? atan2(ci, cr) * 180 / PI : 0;
    }
    return 0;
}

int FFT_SyuHaSu(double *f, double mag1, double mag2, int n)
{
    if (!f || n <= 0 || !(mag1 * mag2 > 0)) return -1;
    for (int k = 0; k < n; k++) f[k] = k / (n * mag1 * mag2);
    return 0;
}
