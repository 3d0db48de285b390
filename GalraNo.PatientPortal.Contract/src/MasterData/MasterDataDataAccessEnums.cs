/*
 * Defines the enums exchanged through the portal contracts: ValidationResult for public-API
 * parameter checks, PhoneTypeEnum, and TemplateType for practice email templates. Every member
 * carries EnumMember, so DataContractSerializer writes the member name. Renaming a member
 * therefore changes the wire format even when its number stays the same.
 */
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.MasterData
{
    /// <summary>
    /// Members are numbered implicitly from 0 (Valid) to 16 (InvalidPhrDocumentForSite). Inserting
    /// a member in the middle would shift every later number for anything that stores or compares
    /// the integer.
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public enum ValidationResult
    {
        [EnumMember] Valid,
        [EnumMember] InvalidSite,
        [EnumMember] InvalidPractice,
        [EnumMember] InvalidPracticeForSite,
        [EnumMember] InvalidPerson,
        [EnumMember] InvalidPersonForPractice,
        [EnumMember] InvalidLocation,
        [EnumMember] InvalidCommuniction,
        [EnumMember] InvalidAppointment,
        [EnumMember] InvalidMpi,
        [EnumMember] Invalid,
        [EnumMember] NoAccess,
        [EnumMember] InvalidEhrLocation,
        [EnumMember] InvalidDocument,
        [EnumMember] InvalidDocumentForSite,
        [EnumMember] InvalidPhrDocument,
        [EnumMember] InvalidPhrDocumentForSite
    }

    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public enum PhoneTypeEnum
    {
        [EnumMember] Home,
        [EnumMember] Mobile,
        [EnumMember] Work,
        [EnumMember] Alternative
    }

    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public enum TemplateType
    {
        /// <summary>
        /// Each template kind has three codes 100 apart: HTML, plain text and text message. The
        /// unsuffixed name reuses the HTML value, so MailPasswordUpdate equals
        /// MailPasswordUpdateHTML (10400), and formatting 10400 as a string may yield either name.
        /// </summary>
        [EnumMember] MailPasswordUpdate = 10400,
        [EnumMember] MailPasswordUpdateHTML = 10400,
        [EnumMember] MailPasswordUpdatePlainText = 10500,
        [EnumMember] MailPasswordUpdateTextMessage = 10600,

        [EnumMember] MailEmailUpdate = 10700,
        [EnumMember] MailEmailUpdateHTML = 10700,
        [EnumMember] MailEmailUpdatePlainText = 10800,
        [EnumMember] MailEmailUpdateTextMessage = 10900,
        
        /// <summary>
        /// The account group is listed last but has the lowest values (10100 to 10300). Every value
        /// is explicit, so the source order has no effect.
        /// </summary>
        [EnumMember] MailAccountUpdate = 10100,
        [EnumMember] MailAccountUpdateHTML = 10100,
        [EnumMember] MailAccountUpdatePlainText = 10200,
        [EnumMember] MailAccountUpdateTextMessage = 10300,
    }
}
