/*
 * Holds one readable and replaceable IEnrollmentRequest, plus a read-only RequestId string.
 */
using GalraNo.GaldaRel.Contracts;

namespace GalraNo.GaldaRel.Models
{
    public interface IEnrollmentRequestPresenter
    {
        IEnrollmentRequest Request { get; set; }
        string RequestId { get; }
    }
}
