// Written for the build from its callers (ImGearARTPage's and ImGearARTGroup's id enumerators, and
// IImGearARTMarkIDEnumerable): the enumerator of mark identifiers.
namespace ImageGear.ART
{
    /// <summary>
    ///   <para>Enumerator of mark identifiers: Current is the identifier of the current mark.</para>
    /// </summary>
    public interface IImGearARTMarkIDEnumerator : System.Collections.IEnumerator
    {
    }
}
