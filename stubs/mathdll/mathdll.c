/* Stand-in for mathdll.dll, the native arithmetic library that the MathLibX controls
 * (002_MathLibX/src: FFTX.vb, KalmanFtX.vb, LeastSqX.vb) call through DllImport.
 * Only the three entry points those callers use. VB Long is 64-bit, so every integer
 * argument and result is int64_t; ByRef Double is the address of the first element. */
#include <math.h>
#include <stdint.h>

/* Direction of the next realft: +2 forward, -2 inverse. */
static int64_t direction = 2;

int64_t setisign(int64_t isign)
{
    direction = isign;
    return direction;
}

/* In-place complex FFT of the n/2 interleaved (re, im) points of data, n/2 a power of
 * two, in the direction setisign stored: forward sums x(j) e^(-2 pi i jk/N), inverse
 * e^(+2 pi i jk/N); no scaling. Returns 0, or -1 if n/2 is not a power of two. */
int64_t realft(double *data, int64_t n, int64_t isign)
{
    const double pi = 3.14159265358979323846;
    int64_t points = n / 2, i, j, k, bit, len;
    double sign = direction < 0 ? 1.0 : -1.0, t;

    (void)isign;
    if (points < 1 || (points & (points - 1)) != 0)
        return -1;

    for (i = 1, j = 0; i < points; i++) {
        for (bit = points >> 1; j & bit; bit >>= 1)
            j ^= bit;
        j |= bit;
        if (i < j) {
            t = data[2 * i]; data[2 * i] = data[2 * j]; data[2 * j] = t;
            t = data[2 * i + 1]; data[2 * i + 1] = data[2 * j + 1]; data[2 * j + 1] = t;
        }
    }

    for (len = 2; len <= points; len <<= 1) {
        for (k = 0; k < len / 2; k++) {
            double wr = cos(sign * 2 * pi * k / len), wi = sin(sign * 2 * pi * k / len);
            for (i = k; i < points; i += len) {
                double *a = data + 2 * i, *b = data + 2 * (i + len / 2);
                double tr = b[0] * wr - b[1] * wi, ti = b[0] * wi + b[1] * wr;
                b[0] = a[0] - tr;
                b[1] = a[1] - ti;
                a[0] += tr;
                a[1] += ti;
            }
        }
    }
    return 0;
}

/* Inverts in place the top-left mfit x mfit block of the 20 x 20 row-major buffer a,
 * by Gauss-Jordan elimination with partial pivoting. Returns 0, or -1 (a unchanged)
 * if mfit is out of 1..20 or the block is singular. */
int64_t matrix_invert(double *a, int64_t mfit)
{
    double w[20][40], f;
    int64_t m = mfit, i, j, k, p;

    if (m < 1 || m > 20)
        return -1;
    for (i = 0; i < m; i++)
        for (j = 0; j < m; j++) {
            w[i][j] = a[i * 20 + j];
            w[i][m + j] = i == j;
        }

    for (k = 0; k < m; k++) {
        p = k;
        for (i = k + 1; i < m; i++)
            if (fabs(w[i][k]) > fabs(w[p][k]))
                p = i;
        if (w[p][k] == 0)
            return -1;
        for (j = 0; j < 2 * m; j++) {
            f = w[k][j]; w[k][j] = w[p][j]; w[p][j] = f;
        }
        f = w[k][k];
        for (j = 0; j < 2 * m; j++)
            w[k][j] /= f;
        for (i = 0; i < m; i++)
            if (i != k && w[i][k] != 0) {
                f = w[i][k];
                for (j = 0; j < 2 * m; j++)
                    w[i][j] -= f * w[k][j];
            }
    }

    for (i = 0; i < m; i++)
        for (j = 0; j < m; j++)
            a[i * 20 + j] = w[i][m + j];
    return 0;
}
