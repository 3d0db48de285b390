/*
 * Reads pharmacy rows through the column map it inherits from PharmacyMapper. GetByNCPDP_ID runs
 * the mapper's select statement with a WHERE clause on NCPDP_ID and maps the result to a
 * PharmacyInfo, and IsNew treats a null result as "no such row". The database client and reader
 * are made and disposed within each call, so nothing stays open between lookups.
 */
using System;

using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Erx.SureScripts;

namespace GalraNo.Erx.SureScripts
{
    /// <summary>
	/// Summary description for PharmacyLoader.
	/// </summary>
	public class PharmacyLoader:PharmacyMapper
	{
		public PharmacyLoader()
			:base()
		{
		}
		
		public bool IsNew(PharmacyInfo PharmacyInfoItem)
		{
			PharmacyInfo o;
			// One database round trip per call; nothing from earlier lookups is reused.
			o = this.GetByNCPDP_ID(PharmacyInfoItem.NCPDP_ID);
			
			//It does not exist
			if( null == o)
			{
				return true;
			}
			
			//It exists
			return false;
		}	
		
		public PharmacyInfo GetByNCPDP_ID(string NCPDP_ID)
		{
			DatabaseClient dbSelect = null;
			try
			{
				// The NCPDP_ID value goes in as a bound parameter, not as part of the SQL text.
				string sql = this.SQLSelectStatement + " WHERE NCPDP_ID = pi_SameID";

				dbSelect = new DatabaseClient(InstanceMgr.ProcessInstance);
				using (SmartDataReader drSelect = new SmartDataReader(
					sql,
					dbSelect,
					new SmartParam[] {new SmartParam("pi_SameID", NCPDP_ID)}
					))
				{
					// Returning inside the using disposes the reader first; the finally block then
					// disposes the client.
					return (PharmacyInfo) this.MapData2DomainObject(drSelect);
				}
            }
			catch(Exception exc)
			{
				// Any failure, from connecting to mapping, is rethrown wrapped in a general
				// Exception with the original as its inner exception.
				throw new Exception("Failed to get PharmacyInfo.", exc);
			}
			finally
			{
				if(null != dbSelect)
				{
					dbSelect.Dispose();
				}
			}
        }

        #region Internals
        private static PharmacyInfo Generic2PharmacyConverter(GalraNo.EMR.Data.MappableObject MO)
        {
            // A direct cast, which throws InvalidCastException for any MappableObject that is not
            // a PharmacyInfo.
            return (PharmacyInfo)MO;
        }


        #endregion

	}
}
