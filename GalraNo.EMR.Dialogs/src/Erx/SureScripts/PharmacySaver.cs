/*
 * Writes a PharmacyInfo to the pharmacy table, using the inherited map to build the SQL. Save asks
 * the item's IsNew, builds an insert or an update statement, and runs it with parameters taken
 * from the item. Failures are written to Trace and returned as false, not thrown.
 */
using System;

using GalraNo.Data;
using GalraNo.Erx.SureScripts;

namespace GalraNo.Erx.SureScripts
{
    /// <summary>
	/// Summary description for PharmacySaver.
	/// </summary>
	public class PharmacySaver:PharmacyMapper
	{
		public PharmacySaver()
			:base()
		{
		}
		
		public bool Save(PharmacyInfo Item2Save)
		{
			int RowsAffected = -1;
			DatabaseClient dbSave = null;
			try
			{
				// IsNew is read before this method's own client is opened, so the lookup uses a
				// separate connection and query.
				bool bNew = Item2Save.IsNew;
				dbSave = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance);
                string sql = (bNew) ? this.SQLInsertStatement(Item2Save) : this.SQLUpdateStatement(Item2Save);
                RowsAffected = dbSave.ExecuteNonQuery(sql, this.SmartParameterList(sql, Item2Save, bNew));
                // Only -1 counts as failure; any other row count, 0 included, returns true.
                return ((RowsAffected == -1)? false : true); 

			}
			catch(Exception e)
			{
				// The full exception text goes to Trace, and the caller only learns that the save
				// failed.
				System.Diagnostics.Trace.WriteLine(e.ToString());
				return false;
			}
			finally
			{
				if(null != dbSave)
				{
					dbSave.Dispose();
				}
			}
        }
        
	}
}
