/*
 * Contract whose only member is a read-only XML string, like iNewReferralRequest.
 */
namespace GalraNo.RT.TransactionsObject
{
    public interface iViewReferralRequest
    {
        string XML { get; }
    }
}
