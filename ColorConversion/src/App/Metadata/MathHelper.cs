/*
 * Small numeric helpers: clamping for every integer width and for double, integer ceiling division
 * and rounding up to a multiple, and degree/radian conversion. Two lookup tables indexed by bit
 * depth are filled once by the static constructor. They give the largest unsigned value and the
 * half-scale value for each depth from 1 up to BitUtils.WordBits.
 */
using System;

namespace App.Metadata {

internal sealed class MathHelper {

public static readonly double DegToRadFactor;
public static readonly double HalfPi;
/// <summary>
/// Entry n is 2^n - 1, e.g. 255 at index 8; index 0 stays 0.
/// </summary>
public static readonly uint[] MaxValuesByBitDepth;
/// <summary>
/// Entry n is 2^(n-1), e.g. 128 at index 8; indexes 0 and 1 hold 0.
/// </summary>
public static readonly uint[] HalfValueByBitDepth;

/// <summary>
/// Raises the value to min first, then caps it at max. When min exceeds max the result is max, e.g.
/// Clamp(5, 10, 3) gives 3.
/// </summary>
public static double Clamp(double value, double min, double max) {
                return Math.Min(max, Math.Max(value, min));
}

public static byte Clamp(byte value, byte min, byte max) {
                return Math.Min(max, Math.Max(value, min));
}

public static ushort Clamp(ushort value, ushort min, ushort max) {
                return Math.Min(max, Math.Max(value, min));
}

public static uint Clamp(uint value, uint min, uint max) {
                return Math.Min(max, Math.Max(value, min));
}

public static ulong Clamp(ulong value, ulong min, ulong max) {
                return Math.Min(max, Math.Max(value, min));
}

public static sbyte Clamp(sbyte value, sbyte min, sbyte max) {
                return Math.Min(max, Math.Max(value, min));
}

public static short Clamp(short value, short min, short max) {
                return Math.Min(max, Math.Max(value, min));
}

public static int Clamp(int value, int min, int max) {
                return Math.Min(max, Math.Max(value, min));
}

public static long Clamp(long value, long min, long max) {
                return Math.Min(max, Math.Max(value, min));
}

/// <summary>
/// Rounds up for positive operands: CeilDiv(7, 3) is (7 + 2) / 3 = 3. The sum value + divisor - 1
/// must fit in an int.
/// </summary>
public static int CeilDiv(int value, int divisor) {
                return (value + divisor - 1) / divisor;
}

/// <summary>
/// Example: RoundUpToMultiple(10, 4) is 13 / 4 * 4 = 12, and an exact multiple such as 8 stays 8.
/// </summary>
public static int RoundUpToMultiple(int value, int multiple) {
                return (value + multiple - 1) / multiple * multiple;
}

public static double DegreesToRadians(double degrees) {
                return degrees * DegToRadFactor;
}

/// <summary>
/// Divides by the same factor that DegreesToRadians multiplies by, so the two methods undo each
/// other.
/// </summary>
public static double RadiansToDegrees(double radians) {
                return radians / DegToRadFactor;
}

private MathHelper() {
}

static MathHelper() {
                DegToRadFactor = 0.017453292519943295;
                HalfPi = 1.5707963267948966;

                MaxValuesByBitDepth = new uint[BitUtils.WordBits + 1];

             for (int bits = 1; bits < MaxValuesByBitDepth.Length; bits++) {
                // 2^n - 1 is built as two halves of 2^(n-1). C# masks a uint shift count to five
                // bits, so a single 1u << 32 would give 1. When n equals the width of uint, the
                // sum wraps to 0 in unchecked arithmetic and subtracting 1 gives 0xFFFFFFFF.
                MaxValuesByBitDepth[bits] = (1u << bits - 1) + (1u << bits - 1) - 1u;
             }

                HalfValueByBitDepth = new uint[BitUtils.WordBits + 1];

             for (int bits = 2; bits < HalfValueByBitDepth.Length; bits++) {
                HalfValueByBitDepth[bits] = 1u << bits - 1;
             }

                // Depth 1 gets no half step; the entry is held at 0.
                HalfValueByBitDepth[1] = 0u;
}

}

}
