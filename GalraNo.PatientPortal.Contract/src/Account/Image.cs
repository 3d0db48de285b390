/*
 * Carries an image's file extension and raw bytes across the service contract, with Column
 * attributes tying each property to a database column.
 */
#region Using Directive

using System.Runtime.Serialization;
using GalraNo.iFX.Data.Entity;

#endregion

namespace GalraNo.PatientPortal.Contract.Account
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class Image : IExtensibleDataObject
    {
        #region IExtensibleDataObject

        /// <summary>
        /// Holds serialized members this class does not define, so they survive a round trip.
        /// </summary>
        public ExtensionDataObject ExtensionData { get; set; }

        #endregion

        #region Properties

        [DataMember]
        [Column("extension")]
        public string Extension { get; set; }

        [DataMember]
        [Column("image_data")]
        public byte[] ImageData { get; set; }

        #endregion Properties
    }
}
