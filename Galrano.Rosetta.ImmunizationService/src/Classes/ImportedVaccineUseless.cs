/*
 * Holds one imported immunization record for XML serialization. It pairs the values the sending
 * system supplied (the External properties) with the matching internal IDs and names (the GalraNo
 * properties) once they are resolved. The XmlRoot and XmlType attributes put the class in the
 * "immunization-service" and "immunization-service-classes" namespaces. Nullable dates and IDs
 * stay null until set, so an unset value can be told apart from a real one.
 */
using System;
using System.Xml.Serialization;

namespace Galrano.Rosetta.ImmunizationService.Classes
{
    /// <summary>
    /// Summary description for ImportedVaccineUseless.
    /// </summary>
    [XmlRoot(Namespace = "immunization-service"), XmlType(Namespace = "immunization-service-classes")]
    public class ImportedVaccineUseless
    {
        /// <summary>
        /// Only these three external objects are created here. PatientInfo, GalraNoLocation,
        /// GalraNoProviderName and GalraNoAdministeredByName start as null until something assigns
        /// them.
        /// </summary>
        public ImportedVaccineUseless ()
        {
            // need this since this class is serialized and the serializer doesn not
            // like nulls.
            this.ExternalProviderName = new Name();
            this.ExternalLocation = new Location();
            this.ExternalAdministeredByName = new Name();
        }

        public Guid ImmunizationID { get; set; }
        public Guid ImmunizationOrderID { get; set; }
        public string ExternalEncounterID { get; set; }
        public PersonUseless PatientInfo { get; set; }
        /// <summary>
        /// The nullable internal IDs stay null until a lookup sets them.
        /// </summary>
        public Guid? GalraNolEncounterID { get; set; }
        public DateTime? EncounterDate { get; set; }
        public Guid? GalraNoLocationID { get; set; }
        public Location ExternalLocation { get; set; }
        public Location GalraNoLocation { get; set; }
        public string VFCCode { get; set; }
        public DateTime? VFCDate { get; set; }
        public string ExternalProviderID { get; set; }
        public Name ExternalProviderName { get; set; }
        public Guid? GalraNoProviderID { get; set; }
        public Name GalraNoProviderName { get; set; }
        public string ExternalAdministeredByID { get; set; }
        /// <summary>
        /// This is a nullable int rather than a Guid, unlike the other internal IDs in this class.
        /// </summary>
        public int? GalraNoAdministeredByID { get; set; }
        public Name ExternalAdministeredByName { get; set; }
        public Name GalraNoAdministeredByName { get; set; }
        public string VaccineSequence { get; set; }
        public DateTime? AdministrationDate { get; set; }
        public string CVXCode { get; set; }
        public string CVXDescription { get; set; }
        public string AlternateVaccineCode { get; set; }
        public string AlternateVaccineDescription { get; set; }
        public string AlternateVaccineCodeSystem { get; set; }
        public string AdministeredAmount { get; set; }
        public string UnitsDesc { get; set; }
        public string UnitsCode { get; set; }
        public string UnitsCodeSystem { get; set; }
        public string AdministeredDosageFormCode { get; set; }
        public string AdministeredDosageFormDesc { get; set; }
        public string AdministeredDosageFormCodeSystem { get; set; }
        public string Strength { get; set; }
        public string StrengthUnitsCode { get; set; }
        public string StrengthUnitsDesc { get; set; }
        public string StrengthUnitsCodeSystem { get; set; }
        public string Comment { get; set; }
        /// <summary>
        /// The name is kept as LotNumer. The serializer uses property names as XML element names,
        /// so renaming it changes the XML produced.
        /// </summary>
        public string LotNumer { get; set; }
        public DateTime? ExpirationDate { get; set; }
        public string BrandName { get; set; }
        public string MVXCode { get; set; }
        public string ManufacturerName { get; set; }
        public string RefusalReasonCode { get; set; }
        public string RefusalReasonDesc { get; set; }
        public string RefusalReasonCodeSystem { get; set; }
        public string IndicationCode { get; set; }
        public string IndicationDesc { get; set; }
        public string IndicationCodeSystem { get; set; }
        public string RouteDesc { get; set; }
        public string RouteCode { get; set; }
        public string RouteCodeSystem { get; set; }
        public string SiteDesc { get; set; }
        public string SiteCode { get; set; }
        public string SiteCodeSystem { get; set; }
        public string CompletionStatus { get; set; }
        public string ActionCode { get; set; }
        public string ImmunizationSource { get; set; }
    }
}
