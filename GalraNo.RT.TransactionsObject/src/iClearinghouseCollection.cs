using System;
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Represents a collection of Clearinghouse Objects.
    /// </summary>
    public interface iClearinghouseCollection
    {
        /// <summary>
        /// Returns true if the given id exists, otherwise false.
        /// </summary>
        /// <param name="Id">Name of the clearinghouse</param>
        /// <returns>True or False</returns>
        Boolean IdExists(string Id);
        /// <summary>
        /// The XML of this object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
        /// <summary>
        /// Returns the <see cref="Clearinghouse"/> with the given <b>Id</b>
        /// </summary>
        /// <param name="Id">The Id of the clearinghouse</param>
        /// <returns>Clearinghouse</returns>
        Clearinghouse FindById(string Id);
    }
}
