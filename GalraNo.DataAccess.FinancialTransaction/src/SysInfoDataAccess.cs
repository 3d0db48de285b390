/*
 * Reads the financial transaction debug and trace logging flags from the sys_info table.
 * GetLoggingLevels delegates to ReadLoggingLevels, which uses the injected client or opens one for
 * the call. It collects every row through ExecuteReadLoggingLevels and FromReader and keeps only
 * the first.
 */
using System.Collections.Generic;
using System.Linq;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.DataAccess.FinancialTransaction
{
    public class SysInfoDataAccess : ISysInfoDataAccess
    {

        private DatabaseClient _dbClient;
        public SysInfoDataAccess()
        {

        }

        public SysInfoDataAccess(DatabaseClient dbClient)
        {
            _dbClient = dbClient;
        }

        public SysInfoData GetLoggingLevels()
        {
            return ReadLoggingLevels();
        }

        private SysInfoData ReadLoggingLevels()
        {
            var ret = new List<SysInfoData>();
            if (_dbClient == null)
            {
                using (var client = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    ret = ExecuteReadLoggingLevels(ret, client); 
                }
            }
            else
            {
                ret = ExecuteReadLoggingLevels(ret, _dbClient);
            }
            // When there is more than one row, only the first one read is used; an empty table
            // gives null.
            return ret.FirstOrDefault();
        }

        private List<SysInfoData> ExecuteReadLoggingLevels(List<SysInfoData> ret, DatabaseClient client)
        {
            
            // There is no WHERE and no parameters, so every row of sys_info is read.
            string sql = "SELECT fin_trans_log_debug, fin_trans_log_trace FROM sys_info ";

            using (var reader = new SmartDataReader(sql, client, new SmartParam[0]))
            {
                while (reader.Read())
                {
                    ret.Add(FromReader(reader));
                }
            }

            return ret;
        }

        private SysInfoData FromReader(SmartDataReader reader)
        {
            // Both flags are converted through GetBooleanSafe.
            return new SysInfoData
            {
                DebugLogging = ((NGValue)reader["fin_trans_log_debug"]).GetBooleanSafe()
                , TraceLogging = ((NGValue)reader["fin_trans_log_trace"]).GetBooleanSafe()
            };
        }
    }
}
