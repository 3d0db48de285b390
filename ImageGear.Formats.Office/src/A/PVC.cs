// Written from its callers (part 186): no file of the part holds this enum. The category of a Word field
// that RVC reads from the field code's first word: A no recognized field (the start value, and the value
// that an unknown word leaves), B NUMPAGES, C FILESIZE, D CREATEDATE, E TIME, F MERGEFIELD, G FORMCHECKBOX,
// H FORMDROPDOWN and FORMTEXT. The values are new: only their uniqueness matters, and A is 0 because the
// static field starts with it.
namespace A
{
    internal enum PVC
    {
        A = 0,
        B = 1,
        C = 2,
        D = 3,
        E = 4,
        F = 5,
        G = 6,
        H = 7,
    }
}
