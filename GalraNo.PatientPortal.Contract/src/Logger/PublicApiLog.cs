/*
 * Records one call to a public API method as a data contract: the site, person, practice and
 * module ids, the start time, whether it succeeded, and any error text. Unknown elements are
 * preserved through IExtensibleDataObject.
 */
#region Namespace

using System;
using System.Runtime.Serialization;

#endregion

namespace GalraNo.PatientPortal.Contract.Logger
{
    [DataContract(Namespace = "http://www.galrano.example/PatientPortal")]
    public class PublicApiLog: IExtensibleDataObject
    {
        #region Implementation of IExtensibleDataObject

        private ExtensionDataObject extensionDataObject;

        public ExtensionDataObject ExtensionData
        {
            get
            {
                return this.extensionDataObject;
            }

            set
            {
                this.extensionDataObject = value;
            }
        }

        #endregion

        /// <summary>
        /// Guid ids such as this one default to Guid.Empty when not supplied.
        /// </summary>
        [DataMember]
        public Guid SiteId { get; set; }

        [DataMember]
        public string MethodName { get; set; }

        [DataMember]
        public Guid PersonId { get; set; }

        [DataMember]
        public Guid PracticeId { get; set; }

        [DataMember]
        public Guid ModuleId { get; set; }

        /// <summary>
        /// Success and ErrorMessage are independent; nothing here keeps ErrorMessage empty on
        /// success or filled on failure.
        /// </summary>
        [DataMember]
        public bool Success { get; set; }

        [DataMember]
        public DateTime StartTime { get; set; }

        [DataMember]
        public string MpiId { get; set; }

        [DataMember]
        public Guid RowId { get; set; }

        [DataMember]
        public string ErrorMessage { get; set; }
    }
}
