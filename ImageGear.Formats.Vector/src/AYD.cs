namespace A
{
    using System;
    using SharpVectors.Dom;

    /// <summary>
    /// This is a utility class for MCD.
    /// </summary>
    internal static class AYD
    {
        /// <summary>
        /// Convert XmlNode to MCD.
        /// </summary>
        /// <param name="node">
        /// A XmlNode.
        /// </param>
        /// <returns>
        /// A MCD.
        /// </returns>
        internal static MCD A(System.Xml.XmlNode node)
        {
            // A failed cast is turned into a DOM exception so callers see one error type for both
            // directions.
            try
            {
                // A null node passes the cast and is returned as null.
                return (MCD)node;
            }
            catch (InvalidCastException)
            {
                throw new DomException(NQD.D);
            }
        }
        /// <summary>
        /// Convert MCD to XmlNode.
        /// </summary>
        /// <param name="node">
        /// A MCD.
        /// </param>
        /// <returns>
        /// A XmlNode.
        /// </returns>
        internal static System.Xml.XmlNode A(MCD node)
        {
            try
            {
                // Succeeds only when the object also derives from XmlNode.
                return (System.Xml.XmlNode)node;
            }
            catch (InvalidCastException)
            {
                throw new DomException(NQD.D);
            }
        }
    }
}
