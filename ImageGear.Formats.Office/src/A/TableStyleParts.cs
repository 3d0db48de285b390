// Written from their callers (part 186): no file of the part holds these enums. MYC (a DrawingML table
// style applied to one cell) keeps a part style for each LYC: A whole table, B/C first horizontal and
// vertical band, D/E second horizontal and vertical band, F first column, G first row, H last column,
// I last row, J north-east, K north-west, L south-east and M south-west cell. KYC holds the table's
// switches as flags that MYC tests together (J(KYC.D | KYC.E)): B banded columns, C banded rows, D first
// column, E first row, F last column, G last row; A is none of them, the start value. The values are new:
// only their uniqueness matters (KYC's must be separate bits).
namespace A
{
    using System;

    internal enum LYC
    {
        A,
        B,
        C,
        D,
        E,
        F,
        G,
        H,
        I,
        J,
        K,
        L,
        M,
    }

    [Flags]
    internal enum KYC
    {
        A = 0,
        B = 1,
        C = 2,
        D = 4,
        E = 8,
        F = 16,
        G = 32,
    }
}
