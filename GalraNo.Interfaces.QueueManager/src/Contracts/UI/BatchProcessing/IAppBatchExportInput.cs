/*
 * Opens batch export input at enterprise, practice or provider scope; none of these returns a
 * value.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.UI.BatchProcessing
{
    public interface IAppBatchExportInput
    {
        void ShowBatchExportByEnterprise();

        void ShowBatchExportByPractice();

        void ShowBatchExportByProvider();
    }
}
