/*
 * Contract for a source that supplies the QRDAInputResult options for a QRDA batch.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing.QRDA
{
    public interface IQRDAInput
    {
        QRDAInputResult GetInput();
    }
}
