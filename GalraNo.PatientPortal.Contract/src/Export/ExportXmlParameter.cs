/*
 * Bundles every input an export call may need into one serializable object, with ExportObjectType
 * naming the kind of export and the other members holding person, account, grant, pharmacy,
 * statement payment, audit and template data. No DataMember is marked required, so any member left
 * out of the payload keeps its default: null for references and arrays, Guid.Empty, false, or
 * DateTime.MinValue.
 */
using System;
using System.Runtime.Serialization;

using GalraNo.PatientPortal.Contract.Account;
using GalraNo.PatientPortal.Contract.Audit;
using GalraNo.PatientPortal.Contract.Payment;
namespace GalraNo.PatientPortal.Contract.Export
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class ExportXmlParameter : IExtensibleDataObject
    {

        private ExtensionDataObject _extensionData;
        public ExtensionDataObject ExtensionData
        {
            get { return _extensionData; }
            set { _extensionData = value; }
        }

        [DataMember()]
        public string Id { get; set; }
        [DataMember()]
        public ExportType ExportObjectType { get; set; }
        [DataMember()]
        public string ModifiedBy { get; set; }
        [DataMember()]
        public string Text { get; set; }
        [DataMember()]
        public DateTime Date { get; set; }
        [DataMember()]
        public bool IsDeleted { get; set; }
        [DataMember()]
        public Guid PersonId { get; set; }
        [DataMember()]
        public Guid PracticeId { get; set; }
        /// <summary>
        /// Grants holds bare Guid identifiers, while GrantObject carries a full PersonGrant.
        /// </summary>
        [DataMember()]
        public Guid[] Grants { get; set; }
        [DataMember()]
        public PersonGrant GrantObject { get; set; }
        [DataMember()]
        public string EnrollmentToken { get; set; }
        /// <summary>
        /// The expiration date travels as text, so no date format is enforced here and the consumer
        /// has to parse it.
        /// </summary>
        [DataMember()]
        public string EnrollmentTokenExpirationDate { get; set; }
        [DataMember()]
        public AccountExport Account { get; set; }
        [DataMember()]
        public string FirstName { get; set; }
        [DataMember()]
        public string MiddleName { get; set; }
        [DataMember()]
        public string LastName { get; set; }
        [DataMember()]
        public PharmacyExport PharmacyExportObject { get; set; }
        [DataMember()]
        public PersonExport PersonDetail { get; set; }
        [DataMember()]
        public string PaperSettingOption { get; set; }
        [DataMember()]
        public PayStatementInfo StatementPaymentData { get; set; }
        [DataMember()]
        public AuditEntry AuditInfo { get; set; }
        /// <summary>
        /// These two properties have no DataMember attribute, so DataContractSerializer neither
        /// writes nor reads them; they cross no service boundary and arrive null on the receiving
        /// side.
        /// </summary>
        public TemplateDataExport TemplateDataExport { get; set; }
        public TemplateAssignmentExport TemplateAssignmentExport { get; set; }
    }
}
