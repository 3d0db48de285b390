// Written for the build from its callers (no declaration of it is in the repo).
namespace ImageGear.Core
{
    /// <summary>
    /// Design-time editor named by the metadata accessor properties of ImGearMetadataHead.
    /// </summary>
    internal class MetadataAccessorEditor : System.Drawing.Design.UITypeEditor
    {
    }
}
