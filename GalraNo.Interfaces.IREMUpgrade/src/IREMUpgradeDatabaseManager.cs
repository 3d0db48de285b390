/*
 * Looks up one intrf_queue row by queue id through a parameterised query, opening a database
 * client on the process instance for that query only.
 */
using System;
using GalraNo.Data;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Core.Core;
using GalraNo.Hie.Core.Tracing;

namespace GalraNo.Interfaces.IREMUpgrade
{
    class IREMUpgradeDatabaseManager
    {
        public static SmartRow GetQueueInterfaceRow(string queueId)
        {
            try
            {
                string sql = @"SELECT * FROM intrf_queue WHERE queue_id = @queueId";
                SmartDataTable table;
                using (var client = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
                {
                    table = new SmartDataTable(sql, client, new SmartParam("@queueId",queueId));
                }

                if (table.Count == 0)
                {
                    return null;
                }

                // When several rows share the id, only the first is returned.
                return table[0];

            }
            catch (Exception)
            {
                // Any exception yields null, the same result as when no row matches.
                return null;
            }
        }
    }
}
