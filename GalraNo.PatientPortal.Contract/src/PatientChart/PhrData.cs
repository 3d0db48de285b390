/*
 * Bundles a patient's chart for transfer: one array for each record category and a single
 * demographic object, all serialized under the portal's contract namespace.
 */
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.PatientChart
{
    [DataContract(Namespace = "http://www.healthportal.example/PatientPortal")]
    public class PhrData
    {
        public ExtensionDataObject ExtensionData { get; set; }

        /// <summary>
        /// Any array may be null when its category was not sent, so callers should test for null as
        /// well as for zero length.
        /// </summary>
        [DataMember]
        public PhrAllergy[] Allergies { get; set; }

        [DataMember]
        public PhrVisits[] Visits { get; set; }

        [DataMember]
        public PhrMedication[] Medications { get; set; }

        [DataMember]
        public PhrVitalSign[] VitalSigns { get; set; }

        [DataMember]
        public PhrInsurance[] Insurance { get; set; }

        [DataMember]
        public PhrLab[] Labs { get; set; }

        [DataMember]
        public PhrInstruction[] Instructions { get; set; }

        /// <summary>
        /// DemographicInfo is a single object rather than an array, so a chart carries at most one
        /// demographic record.
        /// </summary>
        [DataMember]
        public PhrDemographicInfo DemographicInfo { get; set; }

        [DataMember]
        public PhrProcedure[] Procedures { get; set; }

        [DataMember]
        public PhrSocialHistory[] SocialHistory { get; set; }

        [DataMember]
        public PhrFamilyHistory[] FamilyHistory { get; set; }

        /// <summary>
        /// Element names come from the property names, so renaming AdvancedDirectives or any other
        /// member changes the wire format that existing clients read.
        /// </summary>
        [DataMember]
        public PhrAdvanceDirective[] AdvancedDirectives { get; set; }

        [DataMember]
        public PhrProblem[] Problems { get; set; }

        [DataMember]
        public PhrImmunization[] Immunizations { get; set; }

        [DataMember]
        public PhrPlanOfCare[] PlanOfCare { get; set; }

        [DataMember]
        public PhrFunctionalStatus[] FunctionalStatus { get; set; }

        [DataMember]
        public PhrReferralReason[] ReferralReason { get; set; }
    }
}
