// The e-prescribing message library: the data model of a SureScripts SCRIPT message (header,
// parties, medications, status) as the readers fill it and the writers write it.
using System;
using System.Collections.Generic;

namespace GalraNo.Erx.Data
{
    /// <summary>Sex code of a patient; the code is the name after its one-character prefix.</summary>
    public enum enumGender { _U, _M, _F }

    /// <summary>The application that wrote a message.</summary>
    public class AppVersion
    {
        public string ApplicationVersion = string.Empty;
    }

    /// <summary>The Header of a message: addresses, ids and the mailbox log-in.</summary>
    public class RoutingInfo
    {
        public string To = string.Empty;
        public string From = string.Empty;
        public enumERxMailType ToMailType = enumERxMailType.Unknown;
        public enumERxMailType FromMailType = enumERxMailType.Unknown;
        public string MessageID = string.Empty;
        public string RelatesToMessageID = string.Empty;
        public string PrescriberOrderNumber = string.Empty;
        /// <summary>The pharmacy's prescription reference number.</summary>
        public string RxReferenceNumber = string.Empty;
        public DateTime SentTime = Utility.DefaultDate();
        public string LoginID = string.Empty;
        public string Password = string.Empty;
        public bool AuthenticateInd;
        public AppVersion AppVersion = new AppVersion();
        /// <summary>Set where the message is a test (TestMessage 1).</summary>
        public bool TestMessageInd;
        /// <summary>The sender's and receiver's secondary identifications (Security).</summary>
        public SecurityParty Sender = new SecurityParty();
        public SecurityParty Receiver = new SecurityParty();
    }

    /// <summary>A party of a message's Security block.</summary>
    public class SecurityParty
    {
        public string SecondaryIdentification = string.Empty;
    }

    /// <summary>One id of a party, with its qualifier.</summary>
    public class Identification
    {
        public string ID = string.Empty;
        public enumSureScriptsIDType IDType = enumSureScriptsIDType.Unknown;

        public Identification() { }

        public Identification(string id, enumSureScriptsIDType idType)
        {
            ID = id;
            IDType = idType;
        }

        /// <summary>The id type as a label.</summary>
        public string IDTypeString
        {
            get { return IDType.ToString(); }
        }
    }

    public class Name
    {
        public string LastName = string.Empty;
        public string FirstName = string.Empty;
        public string MiddleName = string.Empty;

        /// <summary>"First Middle Last" without empty parts; empty when no part is set.</summary>
        public override string ToString()
        {
            return string.Join(" ", new List<string> { FirstName, MiddleName, LastName }.FindAll(p => !string.IsNullOrEmpty(p)).ToArray());
        }
    }

    public class Address
    {
        public string AddressLine1 = string.Empty;
        public string AddressLine2 = string.Empty;
        public string City = string.Empty;
        public string State = string.Empty;
        public string Zip = string.Empty;
    }

    public class erxPatient
    {
        public List<Identification> PatientIds = new List<Identification>();
        public Name Name = new Name();
        public enumGender Gender = enumGender._U;
        public DateTime DateOfBirth = Utility.DefaultDate();
        public Address Address = new Address();
        public ContactNumberCollection ContactNumbers = new ContactNumberCollection();
        public string EMailAddress = string.Empty;
    }

    public class Prescriber
    {
        public List<Identification> PrescriberIDs = new List<Identification>();
        public Name Name = new Name();
        public string ClinicName = string.Empty;
        public Address Address = new Address();
        public ContactNumberCollection ContactNumbers = new ContactNumberCollection();
        public string Specialty = string.Empty;
        public string SpecialtyCode = string.Empty;
        /// <summary>The prescriber's agent who sent the message for the prescriber.</summary>
        public Name AgentName = new Name();
    }

    public class Pharmacy
    {
        public List<Identification> PharmacyIDs = new List<Identification>();
        public string StoreName = string.Empty;
        public Address Address = new Address();
        public List<ContactNumber> ContactNumbers = new List<ContactNumber>();
        public string EMailAddress = string.Empty;
        public Name Pharmacist = new Name();
        public Name PharmacistAgent = new Name();
        public string Specialty = string.Empty;
    }

    public class DrugCoded
    {
        public string ProductCode = string.Empty;
        /// <summary>The drug database's code and its qualifier.</summary>
        public string DrugDBCode = string.Empty;
        public string DrugDBCodeQualifier = string.Empty;
        public string Strength = string.Empty;
        public CodedDrug.enumDEASchedule DEASchedule = CodedDrug.enumDEASchedule.None;
    }

    /// <summary>Coded drug values of a SCRIPT medication.</summary>
    public class CodedDrug
    {
        /// <summary>DEA schedule of the drug (the message's C1..C5; None = not scheduled or not given).</summary>
        public enum enumDEASchedule
        {
            None, I, II, III, IV, V,
            // The same schedules as the other version of the refill screens names them.
            Schedule_I = I, Schedule_II = II, Schedule_III = III, Schedule_IV = IV, Schedule_V = V
        }
    }

    public class Quantity
    {
        public string Value = string.Empty;
        public string PotencyUnitCode = string.Empty;
        public string Qualifier = string.Empty;

        public override string ToString()
        {
            return Value;
        }
    }

    public class Refills
    {
        public enumSureScriptRefillType RefillType = enumSureScriptRefillType.R;
        public string Quantity = string.Empty;

        /// <summary>The refill type as the message's Qualifier writes it ("R", "PRN", ...).</summary>
        public string RefillTypeXmlStr
        {
            get { return RefillType.ToString(); }
        }
    }

    public class Medication
    {
        public string DrugDescription = string.Empty;
        public DrugCoded DrugCoded = new DrugCoded();
        public Quantity Quantity = new Quantity();
        public string DaysSupplied = string.Empty;
        public string Directions = string.Empty;
        public string Note = string.Empty;
        public Refills Refills = new Refills();
        public bool SubstitutionAllowed;
        public DateTime WrittenDate = Utility.DefaultDate();
        public DateTime LastFillDate = Utility.DefaultDate();
        public DateTime EffectiveDate = Utility.DefaultDate();
        public DateTime ExpirationDate = Utility.DefaultDate();
        public DateTime PeriodEnd = Utility.DefaultDate();
        public DateTime DeliveredOnDate = Utility.DefaultDate();
        public DateTime DateValidated = Utility.DefaultDate();
        public DateTime SoldDate = Utility.DefaultDate();
        public DiagnosisCollection Diagnoses = new DiagnosisCollection();
        public DrugCoverageStatus DrugCoverageStatusCode = new DrugCoverageStatus();
    }

    /// <summary>A diagnosis of a SCRIPT medication: who supplied it and its primary and secondary codes.</summary>
    public class Diagnosis
    {
        public enum enumClinicalInformationQualifier { None, Prescriber, Pharmacy }

        public enumClinicalInformationQualifier ClinicalInformationQualifier = enumClinicalInformationQualifier.None;
        public DiagnosisCode Primary = new DiagnosisCode();
        public DiagnosisCode Secondary = new DiagnosisCode();
    }

    /// <summary>One code of a diagnosis and its qualifier (code system).</summary>
    public class DiagnosisCode
    {
        public string Qualifier = string.Empty;
        public string Value = string.Empty;
    }

    public class DiagnosisCollection : List<Diagnosis>
    {
    }

    /// <summary>The coverage status codes of a SCRIPT medication, one flag each.</summary>
    public class DrugCoverageStatus
    {
        public bool DEAIFR;
        public bool ControlledSubstance;
        public bool CompoundDrug;
        public bool Supplies;
        public bool Preferred;
        public bool Approved;
        public bool PriorAuthorizationRequired;
        public bool NonFormulary;
        public bool NotReimbursed;
        public bool DifferentialCoPay;
        public bool Unknown;
        public bool StepTherapyRequired;
    }

    /// <summary>The medication a pharmacy dispensed, as a refill request names it, with the prescriber who wrote it.</summary>
    public class DispensedMedication : Medication
    {
        public string MedName = string.Empty;
        public Prescriber Prescriber = new Prescriber();
        public Pharmacy Pharmacy = new Pharmacy();

        /// <summary>Key of one dispensing (drug, fill date, quantity, prescriber, pharmacy): the same dispensing reported twice has the same key.</summary>
        public string HashValue
        {
            get
            {
                return string.Join("|", new string[] { DrugCoded.ProductCode, DrugDescription, LastFillDate.ToString("yyyyMMdd"), Quantity.Value,
                    Prescriber.Name.ToString(), Pharmacy.StoreName });
            }
        }
    }

    /// <summary>The answer carried by a refill response or a fill request.</summary>
    public class ApprovalStatus
    {
        public enumSureScriptsRefillStatus Response = enumSureScriptsRefillStatus.Approved;
        public string Note = string.Empty;
        public enumSureScriptsDenyReason DenyReason = enumSureScriptsDenyReason.None;

        /// <summary>The refill was approved (with or without changes).</summary>
        public bool Approved
        {
            get { return Response == enumSureScriptsRefillStatus.Approved || Response == enumSureScriptsRefillStatus.ApprovedWithChanges; }
        }
    }

    /// <summary>A Status, Error or Verify message (and the base of every message's header).</summary>
    public class CommunicationMessage
    {
        public RoutingInfo Header = new RoutingInfo();
        public enumMessageType MessageType = enumMessageType.Status;
        public string Code = string.Empty;
        public string DescriptionCode = string.Empty;
        public string Description = string.Empty;
    }
}

namespace GalraNo.Erx
{
    using GalraNo.Erx.Data;

    public class NewRxRequest
    {
        public RoutingInfo Header = new RoutingInfo();
        public erxPatient Patient = new erxPatient();
        public Prescriber Prescriber = new Prescriber();
        public Pharmacy Pharmacy = new Pharmacy();
        public Medication MedicationPrescribed = new Medication();
        /// <summary>The prescriber's supervisor, when the message names one.</summary>
        public Prescriber Supervisor = new Prescriber();
        public List<BenefitsCoordination> BenefitsCoordination = new List<BenefitsCoordination>();
    }

    public class RxRefillRequest : NewRxRequest
    {
        public Medication MedicationDispensed = new Medication();
    }

    public class RxRefillResponse : NewRxRequest
    {
        public ApprovalStatus ApprovalStatus = new ApprovalStatus();
        public Medication MedicationDispensed = new Medication();
    }

    public class RxFillRequest : NewRxRequest
    {
        public ApprovalStatus ApprovalStatus = new ApprovalStatus();
    }

    /// <summary>The active span and service level of a prescriber in the directory.</summary>
    public class DirectoryInformation
    {
        public string AccountID = string.Empty;
        public string PortalID = string.Empty;
        public string ServiceLevel = string.Empty;
        public DateTime ActiveStartTime = Utility.DefaultDate();
        public DateTime ActiveEndTime = Utility.DefaultDate();
    }

    public class PrescriberEnrollmentRequest
    {
        public RoutingInfo Header = new RoutingInfo();
        public Prescriber Prescriber = new Prescriber();
        public DirectoryInformation DirecotryInfo = new DirectoryInformation();
    }

    public class PrescriberEnrollmentResponse : PrescriberEnrollmentRequest
    {
    }

    public class ResponseStatus
    {
        public bool Approved;
        public string Note = string.Empty;
        /// <summary>The reason code of the approval (AQ: more history to fetch).</summary>
        public string ApprovalReasonCode = string.Empty;
    }

    public class EligibilityResponse
    {
        public RoutingInfo Header = new RoutingInfo();
        public erxPatient Patient = new erxPatient();
        public Prescriber Prescriber = new Prescriber();
        public string SDPI = string.Empty;
        public string OrganizationName = string.Empty;
        public ResponseStatus ResponseStatus = new ResponseStatus();
    }
}

namespace GalraNo.Erx
{
    using GalraNo.Erx.Data;

    /// <summary>A request for a patient's medication history, with the payer and the period asked for.</summary>
    public class RxHistoryRequest : NewRxRequest
    {
        public List<BenefitsCoordination> BenefitsCoordination = new List<BenefitsCoordination>();
    }

    /// <summary>A medication history: the answer, the payer, and the medications dispensed.</summary>
    public class RxHistoryResponse : NewRxRequest
    {
        public ResponseStatus ResponseStatus = new ResponseStatus();
        public List<BenefitsCoordination> BenefitsCoordination = new List<BenefitsCoordination>();
        public List<DispensedMedication> Medications = new List<DispensedMedication>();
        /// <summary>A hash of the message text (tells one answer from the next).</summary>
        public string MessageHash = string.Empty;
    }
}

namespace GalraNo.Erx
{
    /// <summary>A prescriber's entry sent to or answered by the mail-order directory (LanteTo): the same shape as an enrolment request.</summary>
    public class LanteToProviderUpdateRequest : PrescriberEnrollmentRequest
    {
        /// <summary>What the update asks of the directory (add or update, delete, or confirm receipt).</summary>
        public enumBroadcastActionCode BroadcastActionCode = enumBroadcastActionCode.UpdateOrAddRequest;
        /// <summary>The service levels the update gives the prescriber (their sum, as text).</summary>
        public string TransactionSupport = string.Empty;
    }
}

namespace GalraNo.Erx.Data
{
    /// <summary>The payer of a medication history and the period it covers.</summary>
    public class BenefitsCoordination
    {
        public string PayerID = string.Empty;
        public string PayerName = string.Empty;
        public string CardholderID = string.Empty;
        public Name CardholderName = new Name();
        public string GroupID = string.Empty;
        public string PBMMemberID = string.Empty;
        public string Consent = string.Empty;
        public List<Identification> PayerIDs = new List<Identification>();
        public DateTime EffectiveDate = Utility.DefaultDate();
        public DateTime ExpirationDate = Utility.DefaultDate();
    }
}
