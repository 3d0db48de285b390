/*
 * Enumerations for transaction kinds, batch report options and batch retrieval options; Client.cs
 * sends their int values and casts kinds numerically to the transaction object's enum.
 */
namespace GalraNo.RT.Client
{
    public enum rtTransactionType
    {
        Unknown = 0,

        Eligibility = 1,
        New_Referral = 2,
        View_Referral = 3,
        Claim_Status = 4,
        Patient_Information = 5,
        Enrolment_And_Maintenance = 6,

        Eligibility_Response = 7,
        New_Referral_Response = 8,
        View_Referral_Response = 9,
        Claim_Status_Response = 10
    }

    public enum rtReportOption
    {
        Batch_Status_Report = 0,
        Batch_Patient_Report = 1
    }

    public enum rtRetrieveOption
    {
        Full_Transaction_Only = 0,
        All_Available = 1,
        All_Outstanding_Available = 2
    }
}
