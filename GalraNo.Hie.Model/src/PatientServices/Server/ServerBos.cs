using GalraNo.Hie.Core.BusinessObjects;

namespace GalraNo.Hie.Model.PatientServices.Server
{
    /// <summary>
    /// Commit codes sit before Application codes in declaration order. Do not renumber or reorder
    /// if any value is stored as an integer.
    /// </summary>
    public enum AckType
    {
        CommitAccept,
        CommitReject,
        CommitError,
        ApplicationError,
        ApplicationAccept,
        ApplicationReject,

        // The same codes as the HL7 v3 mappers (part 202) name them.
        AcceptContinue = CommitAccept,
        Continue = CommitReject,
        Reject = CommitError,
        Error = ApplicationError,
        Accept = ApplicationAccept,
        NotAccepted = ApplicationReject,
        Success = ApplicationAccept,
        AcceptAckCommitAccept = ApplicationAccept
    }

    /// <summary>
    /// Error has value zero, so a default AckDetailType reads as Error.
    /// </summary>
    public enum AckDetailType
    {
        Error,
        Warning,
        Informational,

        // The same levels as the HL7 v3 mappers (part 202) name them.
        Full = Error,
        Minimum = Warning,
        Standard = Informational
    }

    public interface IMessageHeader
    {
        string MessageId { get; set; }
        AssigningAuthorityBo SendingSystemId { get; set; }
        AssigningAuthorityBo ReceivingSystemId { get; set; }
    }
}
