/*
 * Settings model for patient-identity messaging, edited in the admin UI and serialized as a data
 * contract: three transports, header and application sections, and scalar options. Every property
 * is a DataMember, and because none sets Order, DataContractSerializer writes them alphabetically
 * rather than in the order declared. The DefaultValue entries are metadata only and do not
 * initialize the properties.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Administration.Models.PixModel
{
    [DataContract(Namespace = "")]
    public class PixV2Model
    {
        [DataMember]
        [DefaultValue("GalraNoMPI")]
        [Display(Name = "EMPI Type", Description = "The type of EMPI implementation. When connecting to an Health Information Exchange, choose 'GalraNoMPI'")]
        public string ProcessorType { get; set; }

        /// <summary>
        /// Required on a bool is satisfied by false as well as true.
        /// </summary>
        [DataMember]
        [Required]
        [Display(Name = "Use Audit",Description = "Enables/Disables generating audit messages for patient services operations.")]
        public bool UseAudit { get; set; }

        /// <summary>
        /// Required on each of the three transports fails validation only when that section is
        /// null.
        /// </summary>
        [Display(Name = "ADT Transport",Description = "This section provide information on the external system accepting ADT messages")]
        [DataMember]
        [Required]
        public TransportElementModel PixFeedTransport { get; set; }
        
        [Required]
        [Display(Name = "Pix Query Transport", Description = "This sections provides information on the pix query messages")]
        [DataMember]
        public TransportElementModel PixQueryTransport { get; set; }

        [Required]
        [Display(Name = "PDQ Transport",Description = "This section provide information on the Patient Demographics Supplier system")]
        [DataMember]
        public TransportElementModel PdqQueryTransport { get; set; }
        
        [Display(Name = "Message Header", Description = "Message header information section")]
        [DataMember]
        [Required]
        public MessageHeaderModel MessageHeader { get; set; }

        [Display(Name = "Application information",Description = "Applications information section")]
        [DataMember]
        [Required]
        public ApplicationInfoModel ApplicationInfo { get; set; }

        /// <summary>
        /// Kept as a string, so the 10 default is text, and nothing here checks that it is numeric.
        /// </summary>
        [DefaultValue("10")]
        [DataMember]
        [Display(Name = "RCP Request Quantity Limit",Description = "The maximum number of items to return in a response")]
        public string RcpRequestQuantityLimit { get; set; }
  
        [DataMember]
        [Display(Name = "QPD Message Query Name", Description = "The 'Query Name' value to send in the QBP segment")]
        [DefaultValue("Q23^Get_Corresponding_IDs")]
        public string QpdMessageQueryName { get; set; }

        /// <summary>
        /// DefaultValue(false) matches the bool default, so a new instance already holds false.
        /// </summary>
        [DataMember]
        [Display(Name = "Use PersonNbr as Patient ID",Description = "Set this to 'true' to send the internal patient number instead of the MPI")]
        [DefaultValue(false)]
        public bool UsePersonNbrAsPatientId { get; set; }
        
        [Display(Name = "Assigning Authority ID Type")]
        [Description("The assigning authority type")]
        [DataMember]
        [DefaultValue(false)]
        public bool AssigningAuthorityIdTypeInDemographicsFilter { get; set; }

        [Display(Name = "Throw on Empty External ID", Description = "If set to 'true', the service will throw an exception if the response contains a patient without identifier")]
        [DefaultValue(false)]
        [DataMember]
        public bool ThrowOnEmptyExternalId { get; set; }

        /// <summary>
        /// Has no display metadata, so labels fall back to the property name, as with
        /// MeditechSendSsn below.
        /// </summary>
        [DataMember]
        public string EmpiDeptCode { get; set; }

        [DataMember]
        [DefaultValue(false)]
        public bool MeditechSendSsn { get; set; }
        
        [DefaultValue(false)]
        [Display(Name = "Query IHE",Description = "If set to 'true', the service will adhere to IHE specifications")]
        [DataMember]
        public bool QueryIhe { get; set; }
        
        [DataMember]
        [DefaultValue(false)]
        [Display(Name = "Log Patient Collection",Description = "If set to 'true', the query response will log the patients returned")]
        public bool LogPatientCollection { get; set; }

        /// <summary>
        /// An unset AdtEventTypeModel is A28, the first member, not the A04 named by DefaultValue;
        /// Required cannot catch this on a non-nullable enum.
        /// </summary>
        [DataMember]
        [Required]
        [DefaultValue(AdtEventTypeModel.A04)]
        [Display(Name = "ADT Type",Description = "The type of ADT message sent in the patient registration operation.")]
        public AdtEventTypeModel AdtType { get; set; }
    }
}
