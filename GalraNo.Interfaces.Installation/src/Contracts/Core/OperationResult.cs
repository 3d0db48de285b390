/*
 * Outcome of an installer step: a status, plus error text when it fails.
 */
namespace GalraNo.Interfaces.Installation.Contracts.Core
{
    public class OperationResult
    {
        public OperationStatus Status { get; set; }
        public string Error { get; set; }
    }
}
