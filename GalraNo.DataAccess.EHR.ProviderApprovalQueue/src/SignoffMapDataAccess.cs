/*
 * Decides whether an item goes to the sign-off queue by checking signoff_map for a row of the same
 * practice and item type whose item name matches exactly or is the '*' wildcard.
 */
namespace GalraNo.DataAccess.EHR.ProviderApprovalQueue
{
    using GalraNo.Data;
    using GalraNo.EMR.Cache;
    using GalraNo.Contract.EHR.ProviderApprovalQueue;
    using GalraNo.Core;

    public class SignoffMapDataAccess : ISignoffMapDataAccess
    {
        /// <summary>
        /// The EXISTS query yields one row or none, so Count &gt; 0 is the answer; a map row named
        /// '*' sends every item of that type to the queue.
        /// </summary>
        public bool DoesItemGoToQueue(string practiceId, ItemType itemType, string itemName)
        {
            bool result = false;
            string sql = "SELECT 1 WHERE EXISTS (SELECT 1 FROM signoff_map WHERE practice_id = @practice_id AND item_type = @item_type AND (item_name = @item_name OR item_name = '*')) ";

            char itemTypeChar = PAQEnumConverter.ToChar(itemType);

            using (DatabaseClient dbclient = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                using (SmartDataTable sdt = new SmartDataTable(
                    sql, dbclient,
                    new SmartParam("@practice_id", practiceId),
                    new SmartParam("@item_type", itemTypeChar),
                    new SmartParam("@item_name", itemName)))
                {
                    result = sdt.Count > 0;
                }
            }

            return result;
        }

        public void AddItemToQueue(QueueItem paqItem)
        {
        }
    }
}
