/*
 * Contract of seven settable string fields plus read-only XML. DateTimePeriod and its format
 * qualifier are separate strings, and nothing in this contract ties one to the other.
 */
namespace GalraNo.RT.TransactionsObject
{
    public interface iMPI
    {
        string InformationStatusCode { get; set; }
        string EmploymentStatusCode { get; set; }
        string GovernmentServiceAffiliationCode { get; set; }
        string Description { get; set; }
        string MilitaryServiceRankCode { get; set; }
        string DateTimePeriodFormatQualifier { get; set; }
        string DateTimePeriod { get; set; }
        string XML { get; }
    }
}
