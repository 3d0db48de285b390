/*
 * Builds an IntrfQueueMessage from a queue grid row, reading queue id, state, type, person id and
 * comments from their columns. The IREM texts are not read from the row, which is why the business
 * logic reloads rows from the repository.
 */
using Infragistics.Win.UltraWinGrid;
using GalraNo.Interfaces.Common;

namespace GalraNo.Interfaces.QueueManager.Core
{
    public class QueueGridRowHelper : GridRowHelper
    {
        public static IntrfQueueMessage CreateMessageFromGridRow(UltraGridRow gridRow)
        {
            // Any column without a value becomes an empty string or Guid.Empty. The state text
            // must still be one that MessageStateHelper accepts.
            IntrfQueueMessage message = new IntrfQueueMessage
            {
                QueueId = GetQueueIdFromGridRow(gridRow),
                State = GetStateFromGridRow(gridRow),
                Type = GetTypeFromGridRow(gridRow),
                PersonId = GetPersonIdFromGridRow(gridRow),
                Comments = GetCommentsFromGridRow(gridRow)
            };

            return message;
        }

        public static string GetQueueIdFromGridRow(UltraGridRow gridRow)
        {
            return GetColumnValueOrDefault(gridRow, "queue_id");
        }

        public string OriginalIREM { get; set; }

        public string ModifiedIREM { get; set; }

        /// <summary>
        /// The state text goes through MessageStateHelper, and a cell without a value passes an
        /// empty string.
        /// </summary>
        public static QueueEntryState.State GetStateFromGridRow(UltraGridRow gridRow)
        {
            string stateString = GetColumnValueOrDefault(gridRow, "state");
            return MessageStateHelper.GetStateFromString(stateString);
        }

        public static string GetTypeFromGridRow(UltraGridRow gridRow)
        {
            return GetColumnValueOrDefault(gridRow, "type");
        }

        /// <summary>
        /// The cell must hold a Guid value; any other value yields Guid.Empty.
        /// </summary>
        public static System.Guid GetPersonIdFromGridRow(UltraGridRow gridRow)
        {
            return GetColumnGuidValueOrDefault(gridRow, "person_id");
        }

        public static string GetCommentsFromGridRow(UltraGridRow gridRow)
        {
            return GetColumnValueOrDefault(gridRow, "comments");
        }
    }
}
