using System;
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.Communication
{
    /// <summary>
    /// Entity for holding the ComposeEmail details
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
   public class ComposeEmail : IExtensibleDataObject
    {
       /// <summary>
       /// Explicit parameterless constructor; the data contract serializer does not call it, so any
       /// initialization added here will not run for deserialized messages and fields arrive with
       /// their wire or default values. Guid members such as ParentId and ProxyId default to
       /// Guid.Empty when absent, which callers must treat as no value. RecipientId is a string
       /// while other ids are Guid, so it is never parsed or checked here. Priority is a char, so
       /// its default is the null character.
       /// </summary>
       public ComposeEmail()
       {

       }

       #region Implementation of IExtensibleDataObject

       /// <summary>
       /// extended data property
       /// </summary>
       public ExtensionDataObject ExtensionData { get; set; }
       #endregion
       #region Public Members
        /// <summary>
        /// Gets/Sets the PracticeId
        /// </summary>
        [DataMember]
        public Guid PracticeId { get; set; }

        /// <summary>
        /// Gets/Sets the CategoryId
        /// </summary>
        [DataMember]
        public Guid CategoryId { get; set; }

        /// <summary>
        /// Gets/Sets the SenderId
        /// </summary>
        [DataMember]
        public Guid SenderId { get; set; }

        /// <summary>
        /// Gets/Sets the SenderType
        /// </summary>
        [DataMember]
        public int SenderType { get; set; }

        /// <summary>
        /// Gets/Sets the SenderName
        /// </summary>
        [DataMember]
        public string SenderName { get; set; }      
        /// <summary>
        /// Gets/Sets the ParentId
        /// </summary>
        [DataMember]
        public Guid ParentId { get; set; }

        /// <summary>
        /// Gets/Sets the ProxyId
        /// </summary>
        [DataMember]
        public Guid ProxyId { get; set; }

        /// <summary>
        /// Gets/Sets the RecipientId
        /// </summary>
        [DataMember]
        public string RecipientId { get; set; }

        /// <summary>
        /// Gets/Sets the RecipientName
        /// </summary>
        [DataMember]
        public string RecipientName { get; set; }

        /// <summary>
        /// Gets/Sets the RecipientType
        /// </summary>
        [DataMember]
        public int RecipientType { get; set; }

        /// <summary>
        /// Gets/Sets the Subject
        /// </summary>
        [DataMember]
        public string Subject { get; set; }

        /// <summary>
        /// Gets/Sets the Body
        /// </summary>
        [DataMember]
        public string Body { get; set; }

        /// <summary>
        /// Gets/Sets the Priority
        /// </summary>
        [DataMember]
        public char Priority { get; set; }
        
        /// <summary>
        /// Gets/Sets the IsCompose
        /// </summary>
        [DataMember]
        public bool IsCompose { get; set; }

        /// <summary>
        /// Gets/Sets the CareManager
        /// </summary>
        [DataMember]
        public string CareManagerName { get; set; }
       #endregion
    }
}
