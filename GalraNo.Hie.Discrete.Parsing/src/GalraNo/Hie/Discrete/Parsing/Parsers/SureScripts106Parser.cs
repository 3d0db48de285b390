/*
 * Reads a Surescripts 10.6 medication history message and turns each dispensed medication into a
 * Medication entity. Parse first checks that the header has a From value and a MessageID, and
 * returns an empty list if either is missing. It then maps each MedicationDispensed element
 * through GetMedication and stamps every result with the sender as InformationSource and the
 * message id as ExternalId. GetMedication fills the simple fields and hands prescriber and
 * pharmacy details to static helpers. Those helpers write into the PrescribedBy or Pharmacy
 * object, so the caller must create it first.
 */
namespace GalraNo.Hie.Discrete.Parsing.Parsers
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Xml;
    using Core.Extensions;
    using Core.Logging;
    using Model;
    using Types.Surescripts106;
    using Utils;

    /// <summary>
    /// Surescripts 10.6 parser
    /// </summary>
    [SupportredTypes(ImportableDocType.Medication)]
    internal class SureScripts106Parser : DocumentParser
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="SureScripts106Parser"/> class.
        /// </summary>
        /// <param name="docTypes">The input document types</param>
        public SureScripts106Parser(List<ImportableDocType> docTypes)
        {
            if (docTypes == null)
            {
                throw new ArgumentNullException("docTypes");
            }

            // Other doc types may be in the list as well; only Medication is required. The list
            // itself is not kept.
            if (!docTypes.Contains(ImportableDocType.Medication))
            {
                throw new InvalidOperationException("Unexpected doc types passed to SureScripts106Parser");
            }
        }

        /// <summary>
        /// Parse the input xml document.
        /// </summary>
        /// <param name="sourceReader">XmlTextReader specifying the Surescripts file</param>
        /// <returns>List of all importable entities</returns>
        internal override List<ImportableEntity> Parse(XmlTextReader sourceReader)
        {
            var entities = new List<ImportableEntity>();

            Logger.Trace("Starting medication parsing for the Surescripts message");

            // Load the document
            var doc = new SureScriptsDoc();
            // Load reads the document from the given reader.
            var message = new MessageType(doc.Load(sourceReader));

            #region Validation of the header tag

            // Every header check below logs a warning and returns the empty list, so a message
            // with a faulty header yields no medications at all.
            if (!message.HasHeader())
            {
                Logger.Warning("No header present in the message");
                return entities;
            }

            if (!message.Header.HasFrom())
            {
                Logger.Warning("No from tag present in the message  header");
                return entities;
            }

            // From.Value is checked for null before its inner Value is read.
            if (message.Header.From.Value == null || message.Header.From.Value.Value.IsNullOrEmpty())
            {
                Logger.Warning("No value of the from tag present in the message  header");
                return entities;
            }

            if (!message.Header.HasMessageID() || message.Header.MessageID.Value.IsNullOrEmpty())
            {
                Logger.Warning("No value of the MessageID tag present in the message  header");
                return entities;
            }

            var messageId = message.Header.MessageID.Value;
            // The sender id from the From tag becomes the source id; the qualifier is added only
            // when it is non-empty.
            var informationSource = new InformationSource { Id = message.Header.From.Value.Value };

            if (message.Header.From.HasQualifier() && !message.Header.From.Qualifier.Value.IsNullOrEmpty())
            {
                informationSource.IdQualifier = message.Header.From.Qualifier.Value;
            }

            #endregion

            // When the chain is missing, a warning is logged and the method still returns the
            // empty list after the stamping loop.
            if (message.HasBody() && message.Body.HasRxHistoryResponse() && message.Body.RxHistoryResponse.HasMedicationDispensed())
            {
                // Go through list of medication dispense tags
                var medications = message.Body.RxHistoryResponse.MyMedicationDispenseds.Cast<HistoryDispensedMedicationType>().Select(surMed => GetMedication(surMed));
                // The Select is lazy, so GetMedication runs for each dispensed medication only as
                // AddRange enumerates it.
                entities.AddRange(medications);
            }
            else
            {
                Logger.Warning("Missing chain 'Body -> RxHistoryResponse -> MedicationDispensed'");
            }

            // Every medication gets the same InformationSource instance and the same message id.
            // For example, a message with three dispensed drugs yields three entities that all
            // carry that one id.
            entities.ForEach(r =>
            {
                r.InformationSource = informationSource;
                r.ExternalId = messageId;
            });

            return entities;
        }

        private Medication GetMedication(HistoryDispensedMedicationType surMed)
        {
            var medication = new Medication();

            // Get the directions
            if (surMed.HasDirections() && !surMed.Directions.Value.IsNullOrEmpty())
            {
                medication.Directions = surMed.Directions.Value;
            }

            // Get the note
            if (surMed.HasNote() && !surMed.Note.Value.IsNullOrEmpty())
            {
                medication.MedNote = surMed.Note.Value;
            }

            // Get Coded Medication of Type NDC 
            if (surMed.HasDrugCoded())
            {
                // The list is created whenever DrugCoded exists, so it stays empty rather than
                // null if no NDC entry qualifies.
                medication.CodedValues = new List<CodedValue>();

                // Only the first drug code whose qualifier is "ND" and whose product code is
                // non-empty is used; codes with other qualifiers are skipped.
                var drugCoded = surMed.MyDrugCodeds.Cast<DrugCodedType>().FirstOrDefault(
                    drgCoded =>
                    drgCoded.HasProductCodeQualifier() && !drgCoded.ProductCodeQualifier.Value.IsNullOrEmpty() &&
                    drgCoded.HasProductCode() && !drgCoded.ProductCode.Value.IsNullOrEmpty() && drgCoded.ProductCodeQualifier.Value == "ND");

                if (drugCoded != null)
                {
                    var codedValue = new CodedValue
                    {
                        Code = drugCoded.ProductCode.Value,
                        CodeSystem = Constants.NdcOid,
                        CodeSystemName = "NDC",
                        IsOriginal = true
                    };

                    medication.CodedValues.Add(codedValue);
                }
            }

            // Get the drug description or name of the medication
            if (surMed.HasDrugDescription() && !surMed.DrugDescription.Value.IsNullOrEmpty())
            {
                medication.Name = surMed.DrugDescription.Value;
            }

            // A date equal to DateTime.MinValue is treated as absent and leaves DateStarted unset.
            if (surMed.HasLastFillDate() && surMed.LastFillDate.Date != null && surMed.LastFillDate.Date.Value != DateTime.MinValue)
            {
                medication.DateStarted = surMed.LastFillDate.Date.Value;
            }

            // Get the  Prescribed by detail. This detail comes from  "Prescriber"  tag
            if (surMed.HasPrescriber())
            {
                // The InformationSource must exist before GetPrescriber, because every helper it
                // calls writes straight into med.PrescribedBy.
                medication.PrescribedBy = new InformationSource();
                GetPrescriber(surMed, medication);
            }

            // Get the pharmacy detail.
            if (surMed.HasPharmacy())
            {
                // The same ordering applies here: the pharmacy helpers write straight into
                // med.Pharmacy.
                medication.Pharmacy = new InformationSource();
                GetPharmacy(surMed, medication);
            }

            return medication;
        }

        private static void GetPharmacy(HistoryDispensedMedicationType surMed, Medication med)
        {
            if (surMed.Pharmacy.HasIdentification())
            {
                GetPharmacyIdentity(surMed, med);
            }

            // <pharmacy><storeName></storeName>
            if (surMed.Pharmacy.HasStoreName() && !surMed.Pharmacy.StoreName.Value.IsNullOrEmpty())
            {
                // The address is read only inside this branch, so a pharmacy address without a
                // store name is dropped.
                med.Pharmacy.Organization = new Organization { Name = surMed.Pharmacy.StoreName.Value };

                // <pharmacy><address></address>
                if (surMed.Pharmacy.HasAddress())
                {
                    med.Pharmacy.Organization.Address = new Address();
                    GetAddress(med.Pharmacy.Organization.Address, surMed.Pharmacy.Address);
                }

            }

            // <pharmacy><communicationNumbers></communicationNumbers>
            if (surMed.Pharmacy.HasCommunicationNumbers())
            {
                // The phone list is created even if no communication entry has a number, which can
                // leave it empty.
                med.Pharmacy.Phones = new List<Phone>();
                GetPhones(med.Pharmacy.Phones, surMed.Pharmacy.CommunicationNumbers);
            }
        }

        private static void GetPrescriber(HistoryDispensedMedicationType surMed, Medication med)
        {
            // <prescriber><identification></identification>
            if (surMed.Prescriber.HasIdentification())
            {
                GetPrescriberIdentity(surMed, med);
            }

            // <prescriber><name></name>
            if (surMed.Prescriber.HasName())
            {
                GetPrescriberName(surMed, med);
            }

            // <prescriber><communicationNumbers></communicationNumbers>
            if (surMed.Prescriber.HasCommunicationNumbers())
            {
                med.PrescribedBy.Phones = new List<Phone>();
                GetPhones(med.PrescribedBy.Phones, surMed.Prescriber.CommunicationNumbers);
            }

            // <prescriber><clinicName></clinicName>
            if (surMed.Prescriber.HasClinicName() && !surMed.Prescriber.ClinicName.Value.IsNullOrEmpty())
            {
                // As for the pharmacy, the prescriber address is kept only when a clinic name is
                // present, because it hangs off the Organization.
                med.PrescribedBy.Organization = new Organization { Name = surMed.Prescriber.ClinicName.Value };

                // <Prescriber><address>
                if (surMed.Prescriber.HasAddress())
                {
                    med.PrescribedBy.Organization.Address = new Address();
                    GetAddress(med.PrescribedBy.Organization.Address, surMed.Prescriber.Address);
                }

            }
        }

        /// <summary>
        /// Fills only the fields that are present and non-empty on an Address the caller has
        /// already created. It is shared by the pharmacy and prescriber paths.
        /// </summary>
        private static void GetAddress(Address address, AddressType addressType)
        {
            // <pharmacy><address><addressLine1>
            if (addressType.HasAddressLine1() && !addressType.AddressLine1.Value.IsNullOrEmpty())
            {
                address.StreetAddress1 = addressType.AddressLine1.Value;
            }

            // <pharmacy><address><addressLine2>
            if (addressType.HasAddressLine2() && !addressType.AddressLine2.Value.IsNullOrEmpty())
            {
                address.StreetAddress2 = addressType.AddressLine2.Value;
            }

            // <pharmacy><address><city>
            if (addressType.HasCity() && !addressType.City.Value.IsNullOrEmpty())
            {
                address.City = addressType.City.Value;
            }

            // <pharmacy><address><state>
            if (addressType.HasState() && !addressType.State.Value.IsNullOrEmpty())
            {
                address.StateOrProvince = addressType.State.Value;
            }

            // <pharmacy><address><zipCode>
            if (addressType.HasZipCode() && !addressType.ZipCode.Value.IsNullOrEmpty())
            {
                address.PostalCode = addressType.ZipCode.Value;
            }

        }

        /// <summary>
        /// Entries without a number are skipped entirely, even if they carry a qualifier. The
        /// qualifier text is kept as the phone's Use.
        /// </summary>
        private static void GetPhones(ICollection<Phone> phones, CommunicationNumbersType communicationNumbers)
        {
            foreach (var communication in communicationNumbers.MyCommunications.Cast<CommunicationType>())
            {
                if (communication.HasNumber() && !communication.Number.Value.IsNullOrEmpty())
                {
                    var phone = new Phone { Number = communication.Number.Value };

                    if (communication.HasQualifier() && !communication.Qualifier.Value.IsNullOrEmpty())
                    {
                        phone.Use = communication.Qualifier.Value;
                    }

                    phones.Add(phone);
                }
            }
        }

        private static void GetPrescriberName(HistoryDispensedMedicationType surMed, Medication med)
        {
            // A PersonName is created whenever a Name element exists, even if all of its parts
            // turn out empty.
            med.PrescribedBy.Name = new PersonName();

            if (surMed.Prescriber.Name.HasLastName() && !surMed.Prescriber.Name.LastName.Value.IsNullOrEmpty())
            {
                med.PrescribedBy.Name.Last = surMed.Prescriber.Name.LastName.Value;
            }

            // <prescriber><name><firstName></firstName>
            if (surMed.Prescriber.Name.HasFirstName() && !surMed.Prescriber.Name.FirstName.Value.IsNullOrEmpty())
            {
                med.PrescribedBy.Name.First = surMed.Prescriber.Name.FirstName.Value;
            }

            // <prescriber><name><middleName></middleName>
            if (surMed.Prescriber.Name.HasMiddleName() && !surMed.Prescriber.Name.MiddleName.Value.IsNullOrEmpty())
            {
                med.PrescribedBy.Name.Middle = surMed.Prescriber.Name.MiddleName.Value;
            }

            // <prescriber><name><prefix></prefix>
            if (surMed.Prescriber.Name.HasPrefix() && !surMed.Prescriber.Name.Prefix.Value.IsNullOrEmpty())
            {
                med.PrescribedBy.Name.Prefix = surMed.Prescriber.Name.Prefix.Value;
            }

            // <prescriber><name><suffix></suffix>
            if (surMed.Prescriber.Name.HasSuffix() && !surMed.Prescriber.Name.Suffix.Value.IsNullOrEmpty())
            {
                med.PrescribedBy.Name.Suffix = surMed.Prescriber.Name.Suffix.Value;
            }
        }

        private static void GetPharmacyIdentity(HistoryDispensedMedicationType surMed, Medication med)
        {
            // <pharmacy><identification><NCPDPID>
            if (surMed.Pharmacy.HasIdentification() && surMed.Pharmacy.Identification.HasNCPDPID() &&
                !surMed.Pharmacy.Identification.NCPDPID.Value.IsNullOrEmpty())
            {
                // NCPDPID is the pharmacy's primary id. An NPI is recorded only when an NCPDPID is
                // also present; otherwise it is ignored.
                med.Pharmacy.Id = surMed.Pharmacy.Identification.NCPDPID.Value;
                med.Pharmacy.IdQualifier = "NCPDP";

                // <pharmacy><identification><NPI>
                if (surMed.Pharmacy.Identification.HasNPI() &&
                    !surMed.Pharmacy.Identification.NPI.Value.IsNullOrEmpty())
                {
                    // OtherIds is replaced with a new dictionary, not merged with existing
                    // entries.
                    med.Pharmacy.OtherIds = new Dictionary<string, string> { { "NPI", surMed.Pharmacy.Identification.NPI.Value } };
                }
            }
        }

        private static void GetPrescriberIdentity(HistoryDispensedMedicationType surMed, Medication med)
        {
            // <prescriber><identification><NPI>
            if (surMed.Prescriber.HasIdentification() && surMed.Prescriber.Identification.HasNPI() &&
                !surMed.Prescriber.Identification.NPI.Value.IsNullOrEmpty())
            {
                // For prescribers the roles are reversed: NPI is the primary id, and an NCPDPID is
                // kept in OtherIds only when an NPI exists.
                med.PrescribedBy.Id = surMed.Prescriber.Identification.NPI.Value;
                med.PrescribedBy.IdQualifier = "NPI";

                // <prescriber><identification><NCPDPID>
                if (surMed.Prescriber.Identification.HasNCPDPID() &&
                    !surMed.Prescriber.Identification.NCPDPID.Value.IsNullOrEmpty())
                {
                    med.PrescribedBy.OtherIds = new Dictionary<string, string>
                    {
                        { "NCPDP", surMed.Prescriber.Identification.NCPDPID.Value }
                    };
                }
            }
        }
    }
}
