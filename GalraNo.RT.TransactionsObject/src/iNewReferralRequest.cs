/*
 * Contract whose only member is a read-only XML string.
 */
namespace GalraNo.RT.TransactionsObject
{
    public interface iNewReferralRequest
    {
        string XML { get; }
    }
}
