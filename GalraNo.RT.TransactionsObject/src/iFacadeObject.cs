namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Represents a facade (shell) of an object.
    /// </summary>
    public interface iFacadeObject
    {
        /// <summary>
        /// Serializes the object as XML.
        /// </summary>
        string SerializeObject();

    }
}
