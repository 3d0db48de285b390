/*
 * Carries one error entry: a number, a description and an optional link, in a form that both the
 * data contract serializer and the binary formatter can write. ErrorNumber and ErrorDescription
 * must appear in data contract messages, while ErrorLink may be left out.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;

namespace GalraNo.RT.ErrorManager
{
    [Serializable]
    [DataContract(Name = "ErrorObject", Namespace = "http://rts.vendor.example/RTService")]
    [ClassInterface(ClassInterfaceType.None), ComVisible(true)]
    public class ErrorObject : IExtensibleDataObject
    {
        // Not [Serializable]: left out of the binary form, or no error list could be encoded.
        [field: NonSerialized]
        public ExtensionDataObject ExtensionData
        {
            get;
            set;
        }

        [DataMember(Name = "ErrorNumber", Order = 1, IsRequired = true)]
        public int ErrorNumber { get; set; }
        [DataMember(Name = "ErrorDescription", Order = 2, IsRequired = true)]
        public string ErrorDescription { get; set; }
        [DataMember(Name = "ErrorLink", Order = 3, IsRequired = false)]
        public string ErrorLink { get; set; }
    }
}
