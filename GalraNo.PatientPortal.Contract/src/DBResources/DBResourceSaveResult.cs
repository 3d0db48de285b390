/*
 * Returns the result of a resource save as two Guid identifiers and a ResourceSave value, all
 * serialized in the portal namespace.
 */
#region Using Directive

using System;
using System.Runtime.Serialization;

#endregion

namespace GalraNo.PatientPortal.Contract.DBResources
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class DBResourceSaveResult : IExtensibleDataObject
    {
        #region IExtensibleDataObject

        public ExtensionDataObject ExtensionData { get; set; }

        #endregion

        #region Public Properties

        [DataMember]
        public Guid ResourceId { get; set; }

        /// <summary>
        /// A non-nullable Guid, so if it is never set it serializes as Guid.Empty rather than null.
        /// </summary>
        [DataMember]
        public Guid OverriddenResourceId { get; set; }

        [DataMember]
        public ResourceSave SaveType { get; set; }

        #endregion
    }
}
