using System;
using System.Runtime.Serialization;
using GalraNo.iFX.Data.Entity;

namespace GalraNo.PatientPortal.Contract.PatientChart
{
    /// <summary>
    /// Entity to hold the request information of a Personal Health requests
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public sealed class PhrRequest : IExtensibleDataObject
    {
        #region IExtensibleDataObject Members
        /// <summary>
        /// extended data property
        /// </summary>
        public ExtensionDataObject ExtensionData { get; set; }
        #endregion

        #region Public Members
        /// <summary>
        /// Gets/Sets the RequestId
        /// </summary>
        [DataMember, Column("request_id")]
        public System.Guid RequestId { get; set; }

        /// <summary>
        /// Gets/Sets the person id
        /// </summary>
        [DataMember, Column("person_id")]
        public System.Guid PersonId { get; set; }

        /// <summary>
        /// Gets/Sets the practice id
        /// </summary>
        [DataMember, Column("practice_id")]
        public System.Guid PracticeId { get; set; }

        /// <summary>
        /// Gets/Sets the provider id
        /// </summary>
        [DataMember, Column("provider_id")]
        public System.Guid ProviderId { get; set; }

        /// <summary>
        /// Gets/Sets the proxy id
        /// </summary>
        [DataMember, Column("proxy_id")]
        public System.Guid ProxyId { get; set; }


        /// <summary>
        /// Gets/Sets the status
        /// </summary>
        [DataMember, Column("status")]
        public string Status { get; set; }


        /// <summary>
        /// Gets/Sets the error message
        /// </summary>
        [DataMember, System.ComponentModel.DefaultValue("")]
        public string ErrorMessage { get; set; }


        /// <summary>
        /// Gets/Sets the user name
        /// </summary>
        [DataMember]
        public string UserName { get; set; }


        /// <summary>
        /// Gets/Sets the patient name
        /// </summary>
        [DataMember]
        public string PatientName { get; set; }

        /// <summary>
        /// Gets/Sets the practice name
        /// </summary>
        [DataMember, Column("practice_name")]
        public string PracticeName { get; set; }


        /// <summary>
        /// Gets/Sets the Create Timestamp
        /// </summary>
        [DataMember, Column("create_timestamp")]
        public DateTime CreateTimeStamp { get; set; }

        /// <summary>
        /// Gets/Sets the first name
        /// </summary>
        [DataMember, Column("first_name")]
        public string FirstName { get; set; }

        /// <summary>
        /// Gets/Sets the last name
        /// </summary>
        [DataMember, Column("last_name")]
        public string LastName { get; set; }

        /// <summary>
        /// Gets/Sets the proxy first name
        /// </summary>
        [DataMember, Column("proxy_firstname")]
        public string ProxyFirstName { get; set; }

        /// <summary>
        /// Gets/Sets the proxy last name
        /// </summary>
        [DataMember, Column("proxy_lastname")]
        public string ProxyLastName { get; set; }

        #endregion
    }
}
