using GalraNo.iFX.Contract;

namespace GalraNo.PatientPortal.Contract.PHR
{
    using System.Runtime.Serialization;
    using GalraNo.iFX.Contract;
    using GalraNo.iFX.Contract.Serializable;

    using GalraNo.PatientPortal.Contract.ServiceEndpoints;
    using GalraNo.PatientPortal.Contract.ServiceContracts;
    using GalraNo.PatientPortal.Contract.Entities;

    /// <summary>
    ///  PhrVisits
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class PhrVisits : IExtensibleDataObject
    {
        /// <summary>
        /// Holds data members sent by a newer contract version that this class does not declare, so
        /// a round trip through this type keeps them rather than dropping them.
        /// </summary>
        private ExtensionDataObject extensionData;

        /// <summary>
        /// Specifies the object that contains the information added to the class
        /// in past versions of the program.
        /// </summary>
        public ExtensionDataObject ExtensionData
        {
            get { return extensionData; }
            set { extensionData = value; }
        }

        /// <summary>
        /// The serializer names each member after its property, so renaming a property changes the
        /// wire name and breaks clients still on the old name.
        /// </summary>
        private string encExtId;
        /// <summary>
        /// Gets or sets an encExtId
        /// </summary>
        [DataMember]
        public string EncExtId
        {
            get { return encExtId; }
            set { encExtId = value; }
        }

        private string medExtId;
        /// <summary>
        /// Gets or sets an medExtId
        /// </summary>
        [DataMember]
        public string MedExtId
        {
            get { return medExtId; }
            set { medExtId = value; }
        }

        private string medIdName;
        /// <summary>
        /// Gets or sets an medIdName
        /// </summary>
        [DataMember]
        public string MedIdName
        {
            get { return medIdName; }
            set { medIdName = value; }
        }

        private string medName;
        /// <summary>
        /// Gets or sets an medName
        /// </summary>
        [DataMember]
        public string MedName
        {
            get { return medName; }
            set { medName = value; }
        }

        /// <summary>
        /// Like the other members, this string is null, not empty, when the sender omits it, so
        /// readers must check for null.
        /// </summary>
        private string instruction;
        /// <summary>
        /// Gets or sets an instruction
        /// </summary>
        [DataMember]
        public string Instruction
        {
            get { return instruction; }
            set { instruction = value; }
        }
    }
}
