/*
 * Contract for a member-level record made of seventeen settable strings, covering relationship,
 * maintenance, benefit, employment, student, date, confidentiality and place details, plus a
 * get-only XML string.
 */
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    public interface iINS
    {
        //data members
        string InsuredIsSubscriber { get; set; }
        string IndividualRelationshipCode { get; set; }
        string MaintenanceTypeCode { get; set; }
        string MaintenanceReasonCode { get; set; }
        string BenefitStatusCode { get; set; }
        string MedicarePlanCode { get; set; }
        string COBRAQualifyingEventCode { get; set; }
        string EmploymentStatusCode { get; set; }
        string StudentStatusCode { get; set; }
        string HandicapIndicator { get; set; }
        /// <summary>
        /// DateQualifier and DateValue are separate strings, and nothing at this level ties the
        /// qualifier to the format of the value.
        /// </summary>
        string DateQualifier { get; set; }
        string DateValue { get; set; }
        string ConfidentialityCode { get; set; }
        string CityName { get; set; }
        string StateOrProvinceName { get; set; }
        string CountryCode { get; set; }
        /// <summary>
        /// BirthSequenceNumber is a string, so nothing in this contract makes sure it is numeric.
        /// </summary>
        string BirthSequenceNumber { get; set; }

        //XML output
        string XML { get; }
        
    }
}
