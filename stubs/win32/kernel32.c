/* Stand-in for kernel32.dll: MulDiv, which the demos' Page DC drawing calls. */
#include <stdint.h>
#include <limits.h>

/* nNumber * nNumerator / nDenominator with a 64-bit intermediate, rounded half away from zero;
 * -1 when nDenominator is 0 or the result overflows an int. */
int MulDiv(int nNumber, int nNumerator, int nDenominator)
{
    int64_t product = (int64_t)nNumber * nNumerator;
    int64_t magnitude, divisor;
    int negative;
    if (nDenominator == 0)
        return -1;
    negative = (product < 0) != (nDenominator < 0);
    magnitude = product < 0 ? -product : product;
    divisor = nDenominator < 0 ? -(int64_t)nDenominator : nDenominator;
    magnitude = (magnitude + divisor / 2) / divisor;
    if (magnitude > INT_MAX)
        return -1;
    return negative ? (int)-magnitude : (int)magnitude;
}
