/*
 * An assembly-internal enum naming three pad models, with explicit values 0 through 2.
 */
namespace GalraNo.Epm.Shared.ElectronicSignature
{
    internal enum sigPadModel
    {
        ePadInk = 0,
        ambir110 = 1,
        ambir200 = 2
    }
}
