/*
 * Represents one option in a pick list as a serializable data contract, with its id, name,
 * selection state and position. It keeps unknown elements through IExtensibleDataObject.
 */
#region Namespace
using System.Runtime.Serialization;
#endregion

namespace GalraNo.PatientPortal.Contract.Templates
{
    [DataContract(Namespace = "http://www.galrano.example/PatientPortal")]
    public class PickListItem: IExtensibleDataObject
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

        #region Public Properties

        [DataMember]
        public string Id { get; set; }

        [DataMember]
        public string Name { get; set; }

        [DataMember]
        public bool IsSelected { get; set; }

        /// <summary>
        /// Only carries the position value; nothing here sorts items or checks that orders are
        /// unique.
        /// </summary>
        [DataMember]
        public int ListOrder { get; set; }

        #endregion
    }
}
