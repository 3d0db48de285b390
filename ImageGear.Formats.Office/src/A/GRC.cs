// Written from its callers (part 186): no file of the part holds this enum. The rule of a SpacingValue
// (A.cs); a new or reset spacing holds rule A, the only member that the files name. The value is new:
// only its uniqueness matters.
namespace A
{
    internal enum GRC
    {
        A = 0,
    }
}
