using System;
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.MasterData
{
    using System.Runtime.Serialization;

    /// <summary>
    /// Combined Object for Practice Id, Person Id, Locationtag Id, Appointenemt Tag Id, Communication Tag&amp;Id &amp; module id under a record for the client  
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class ValidationParameters : IExtensibleDataObject
    {
        /// <summary>
        /// Extension data lets this parameter set pass through services built against older
        /// contract versions without losing newer members.
        /// </summary>
        private ExtensionDataObject extensionData;

        /// <summary>
        /// Gets or sets the object that contains the information added to the class
        /// in past versions of the program.
        /// </summary>
        public ExtensionDataObject ExtensionData
        {
            get { return extensionData; }
            set { extensionData = value; }
        }

        /// <summary>
        /// SiteId is not nullable, so it is always sent and reads Guid.Empty when unset, unlike the
        /// nullable ids below.
        /// </summary>
        private Guid siteId;
        /// <summary>
        /// Gets or sets the Site Id
        /// </summary>
        [DataMember]
        public Guid SiteId
        {
            get { return siteId; }
            set { siteId = value; }
        }

        /// <summary>
        /// Nullable ids separate "not supplied" (null) from a supplied value, including Guid.Empty.
        /// </summary>
        private Guid? practiceId;
        /// <summary>
        /// Gets or sets the id as Guid practice
        /// </summary>
        [DataMember]
        public Guid? PracticeId
        {
            get { return practiceId; }
            set { practiceId = value; }
        }

        private Guid? personId;
        /// <summary>
        /// Gets or sets the id as Guid person
        /// </summary>
        [DataMember]
        public Guid? PersonId
        {
            get { return personId; }
            set { personId = value; }
        }

        private Guid? locationId;
        /// <summary>
        /// Gets or sets the id as Guid location
        /// </summary>
        [DataMember]
        public Guid? LocationId
        {
            get { return locationId; }
            set { locationId = value; }
        }

        private Guid? communicationId;
        /// <summary>
        /// Gets or sets the id as Guid Communiocation
        /// </summary>
        [DataMember]
        public Guid? CommunicationId
        {
            get { return communicationId; }
            set { communicationId = value; }
        }

        private Guid? appointmentId;
        /// <summary>
        /// Gets or sets the id as Guid appointment
        /// </summary>
        [DataMember]
        public Guid? AppointmentId
        {
            get { return appointmentId; }
            set { appointmentId = value; }
        }

        /// <summary>
        /// ModuleId defaults to 0 when it is not sent.
        /// </summary>
        private int moduleId;
        /// <summary>
        /// Gets or sets the Module Id
        /// </summary>
        [DataMember]
        public int ModuleId
        {
            get { return moduleId; }
            set { moduleId = value; }
        }

        private string mpiId;
        /// <summary>
        /// Gets or sets the Mpi Id
        /// </summary>
        [DataMember]
        public string MpiId
        {
            get { return mpiId; }
            set { mpiId = value; }
        }

        /// <summary>
        /// Gets or sets a value indicating whether this practice-person validation is to be bypassed or not for secondary proxy validation
        /// </summary>
        [DataMember]
        public bool SkipPersonPracticeValidation
        {
            // Auto-property backing fields are still serialized through the property; this member
            // defaults to false, so validation runs unless the flag is set.
            get; 
            set;
        }

        /// <summary>
        /// validate file upload
        /// </summary>
        [DataMember]
        public Guid? DocumentId
        {
            // Both document ids are nullable and stay null when no file is involved.
            get;
            set;
        }

        /// <summary>
        /// validate file upload
        /// </summary>
        [DataMember]
        public Guid? PhrDocumentId
        {
            get;
            set;
        }
    }
}
