/*
 * Defines the XML shape of an e-coupon request: a root element with a MessageId attribute and one
 * child element per section, each section written as attributes. The constructor creates every
 * section, so XmlSerializer writes all eight child elements even when only some are filled.
 * ECouponManager replaces Patient, Prescription and Provider and leaves the plan and pharmacy
 * sections empty. ECouponDataAccess stores the serialized text in the queue table.
 */
using System.Xml.Serialization;

namespace GalraNo.EMR.ExternalReferences
{
    [XmlRoot]
    public class ECouponRequest
    {
        /// <summary>
        /// Pre-made sections are what make empty elements appear in the XML; a section set to null
        /// afterwards is left out by XmlSerializer.
        /// </summary>
        public ECouponRequest()
        {
            this.Patient = new PatientInfo();
            this.MedicalPrimaryPlan = new PlanInfo();
            this.MedicalSecondaryPlan = new PlanInfo();
            this.PrescriptionPrimaryPlan = new PlanInfo();
            this.PrescriptionSecondaryPlan = new PlanInfo();
            this.Prescription = new PrescriptionInfo();
            this.Pharmacy = new PharmacyInfo();
            this.Provider = new ProviderInfo();
        }

        /// <summary>
        /// A public field rather than a property, but XmlSerializer handles public fields the same
        /// way; a null MessageId leaves the attribute out.
        /// </summary>
        [XmlAttribute]
        public string MessageId;

        [XmlElement]
        public PatientInfo Patient { get; set; }

        [XmlElement]
        public PlanInfo MedicalPrimaryPlan { get; set; }

        [XmlElement]
        public PlanInfo MedicalSecondaryPlan { get; set; }

        [XmlElement]
        public PlanInfo PrescriptionPrimaryPlan { get; set; }

        [XmlElement]
        public PlanInfo PrescriptionSecondaryPlan { get; set; }

        [XmlElement]
        public PrescriptionInfo Prescription { get; set; }

        [XmlElement]
        public PharmacyInfo Pharmacy { get; set; }

        [XmlElement]
        public ProviderInfo Provider { get; set; }



        /// <summary>
        /// String attributes that stay null are omitted, so an unfilled Language, DiagnosisCode,
        /// Immunization or Lab does not appear. IsPatientEligibleForErx is a bool and always
        /// appears, as "false" when unset.
        /// </summary>
        public class PatientInfo
        {
            [XmlAttribute]
            public string PatientId { get; set; }
            [XmlAttribute]
            public string FirstName { get; set; }
            [XmlAttribute]
            public string LastName { get; set; }
            [XmlAttribute]
            public string Age { get; set; }
            [XmlAttribute]
            public string Gender { get; set; }
            [XmlAttribute]
            public string StateOfResidence { get; set; }
            [XmlAttribute]
            public string Language { get; set; }
            [XmlAttribute]
            public string CommunicationPreference { get; set; }
            [XmlAttribute]
            public bool IsPatientEligibleForErx { get; set; }
            [XmlAttribute]
            public string DiagnosisCode { get; set; }
            [XmlAttribute]
            public string Immunization { get; set; }
            [XmlAttribute]
            public string Lab { get; set; }
        }

        /// <summary>
        /// Used for four plan slots. Every member is a string, so an unfilled plan serializes as an
        /// element with no attributes.
        /// </summary>
        public class PlanInfo
        {
            [XmlAttribute]
            public string ClaimType { get; set; }
            [XmlAttribute]
            public string BinNumber { get; set; }
            [XmlAttribute]
            public string PcnNumber { get; set; }
            [XmlAttribute]
            public string PlanId { get; set; }
            [XmlAttribute]
            public string PlanCode { get; set; }
            [XmlAttribute]
            public string PlanName { get; set; }
            [XmlAttribute]
            public string GroupId { get; set; }
        }

        /// <summary>
        /// The int and bool members are always written: an unset DaysSupplied appears as
        /// DaysSupplied="0" and an unset PriorAuth as "false", while a null Quantity or LastAudit
        /// is left out.
        /// </summary>
        public class PrescriptionInfo
        {
            [XmlAttribute]
            public string ProductNdc { get; set; }
            [XmlAttribute]
            public string MedicationUniqId { get; set; }
            [XmlAttribute]
            public int Refills { get; set; }
            [XmlAttribute]
            public string Quantity { get; set; }
            [XmlAttribute]
            public int DaysSupplied { get; set; }
            [XmlAttribute]
            public bool IsRenewed { get; set; }
            [XmlAttribute]
            public string LastAudit { get; set; }
            [XmlAttribute]
            public bool PriorAuth { get; set; }

        }

        /// <summary>
        /// Same rule as PlanInfo: every member is a string, so an untouched PharmacyInfo gives an
        /// empty Pharmacy element.
        /// </summary>
        public class PharmacyInfo
        {
            [XmlAttribute]
            public string NCPDPCode { get; set; }
            [XmlAttribute]
            public string Name { get; set; }
            [XmlAttribute]
            public string Address { get; set; }
            [XmlAttribute]
            public string City { get; set; }
            [XmlAttribute]
            public string State { get; set; }
            [XmlAttribute]
            public string ZipCode { get; set; }
        }

        /// <summary>
        /// Every member is a string; ECouponManager fills all of them, taking the address fields
        /// from either a location or the provider record.
        /// </summary>
        public class ProviderInfo
        {
            [XmlAttribute]
            public string ProviderId { get; set; }
            [XmlAttribute]
            public string LocationId { get; set; }
            [XmlAttribute]
            public string PracticeName { get; set; }
            [XmlAttribute]
            public string Address { get; set; }
            [XmlAttribute]
            public string City { get; set; }
            [XmlAttribute]
            public string State { get; set; }
            [XmlAttribute]
            public string ZipCode { get; set; }
            [XmlAttribute]
            public string ProviderNPI { get; set; }
            [XmlAttribute]
            public string TaxonomyCode { get; set; }
        }
    }
}
