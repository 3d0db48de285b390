// Written from its callers (part 186): no file of the part holds this class. A PowerPoint run's kerning is
// kept in its style under IXC.A (VQC.T). The part's style properties are registered under names read
// from its hidden string table (DependencyProperty.Register(JZC.B(...), ...)); which entry this one's name
// is is not in the files, and the table is not decoded, so the property is not registered: reading it stops
// with an error, as the other unregistered properties (YPC, CYC) do.
namespace A
{
    using System.Windows;
    using ImageGear.Core;

    internal static class IXC
    {
        public static readonly DependencyProperty A = Unregistered();

        private static DependencyProperty Unregistered()
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "The run kerning property (IXC.A) is registered under a name from the hidden string table, which is not decoded.");
            return null;
        }
    }
}
