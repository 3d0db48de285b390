using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Linq;
using System.Data.Linq.Mapping;
using System.Linq;
using System.Text;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.DataAccess
{

	public interface IZipRadiusDbHelper
	{
		List<ZipCodeRadiusPair> GetZipRadiusPairs();
		void SaveZipRadiusPair(ZipCodeRadiusPair zipPair, int iUserId);
		void DeleteZipRadiusPair(ZipCodeRadiusPair zipPair, int iUserId);
	}
	#region ZipCodeRadiusPair
	[Table(Name = @"erx_pharm_zip_pairs")]
	public class ZipCodeRadiusPair
	{
		/// <summary>
		/// Zip is the key, so at most one radius is stored per zip code.
		/// </summary>
		[Column(Name = "zip", IsPrimaryKey = true, DbType = "varchar(9) NOT NULL")]
		public string ZipCode { get; private set; }
		[Column(Name = "radius", DbType = "int NOT NULL")]
		public int Radius { get; private set; }
		public ZipCodeRadiusPair()
		{
		}
		public ZipCodeRadiusPair(string sZip, int iRadius)
		{
			ZipCode = sZip;
			Radius = iRadius;
		}
		
		/// <summary>
		/// Converts a string of zip codes (ex. "###;##,###;##") to a list of
		/// ZipCodeRadiusPair (ex. new { zip="###", radius=##}, new { zip="###", radius=##})
		/// </summary>
		/// <param name="ZipCodes"></param>
		/// <returns></returns>
		/// 
		public static List<ZipCodeRadiusPair> ConvertPairStringToList(string ZipCodes)
		{
			List<ZipCodeRadiusPair> lstZipCodes=new List<ZipCodeRadiusPair>();
			// A null string throws here; an empty string returns an empty list.
			if (ZipCodes.Length > 0)
			{
				// Splitting always yields at least one element, so this check never fails; a
				// trailing comma adds an empty segment that fails below.
				string[] arrayCodesRadii = ZipCodes.Split(',');
				if (arrayCodesRadii.Length > 0)
				{
					foreach(string strZipRadius in arrayCodesRadii)
					{
						string[] arrayZipRadius = strZipRadius.Split(';');
						int iRad;
						// A segment without a semicolon throws IndexOutOfRangeException here; an
						// unparsable radius leaves iRad at 0 and the pair is still added.
						int.TryParse(arrayZipRadius[1], out iRad);
						lstZipCodes.Add(new ZipCodeRadiusPair(arrayZipRadius[0], iRad));
					}
				}
			}
			return lstZipCodes;
		}

        /// <summary>
        /// Converts the list of ZipCodeRadiusPairs to a string in the format 
        /// ###;##,###;## for saving to pharmNpi.custom.zipRadiusPairs
        /// </summary>
        /// <param name="lstZipCodes"></param>
        /// <returns></returns>
		public static string ConvertListPairsToString(List<ZipCodeRadiusPair> lstZipCodes)
		{
			string str=String.Empty;
			if (lstZipCodes.Count == 0)
			{
				return str;
			}
			foreach(ZipCodeRadiusPair item in lstZipCodes)
			{
				if (str.Length > 0)
				{
					str += ",";
				}
				// Invariant culture keeps the radius as plain digits so ConvertPairStringToList
				// can parse it back, e.g. ("12345", 10) and ("67890", 5) give "12345;10,67890;5".
				str += item.ZipCode + ";" + item.Radius.ToString(System.Globalization.CultureInfo.InvariantCulture);
			}
			return str;
		}
		
	}
	#endregion
	public class ZipRadiusDbHelper : IZipRadiusDbHelper
	{
		
		/// <summary>
		/// Get a list of all the zip-radius pairs in the pharmNPI.erx_pharm_zip_pairs table
		/// </summary>
		/// <returns></returns>
		public List<ZipCodeRadiusPair> GetZipRadiusPairs()
		{
			List<ZipCodeRadiusPair> lstZipCodes;
			using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
			{
				using (DataContext db = new DataContext(dbClient.DBConnection))
				{
					// The query runs inside both using blocks, because ToList must finish before
					// the connection is disposed.
					lstZipCodes = (from c in db.GetTable<ZipCodeRadiusPair>() select c).ToList();
				}
			}
			return lstZipCodes;
		}

		/// <summary>
		/// Delete a row from the pharmNPI.erx_pharm_zip_pairs table
		/// </summary>
		/// <param name="zipPair"></param>
		/// <param name="iUserId"></param>
		private void DeleteZipRadiusPair(DatabaseClient sqlDB, ZipCodeRadiusPair zipPair, int iUserId)
		{
			StringBuilder strSql = new StringBuilder();
			strSql.Append(" DELETE FROM erx_pharm_zip_pairs ");
			strSql.Append(" WHERE zip = @zip ");
			sqlDB.ExecuteNonQuery(strSql.ToString(), new SmartParam("@zip", zipPair.ZipCode));
		}

		public void DeleteZipRadiusPair(ZipCodeRadiusPair zipPair, int iUserId)
		{
			using (DatabaseClient smartDB = new DatabaseClient(InstanceMgr.ProcessInstance))
			{
				smartDB.BeginSmartTransaction();
				try
				{
					DeleteZipRadiusPair(smartDB, zipPair, iUserId);
				}
				catch (Exception)
				{
					smartDB.RollbackSmartTransaction();
					throw;
				}
				// Commit is reached only when the delete did not throw; deleting a zip with no row
				// still commits.
				smartDB.CommitSmartTransaction();
			}
		}

		/// <summary>
        /// Save a zip-radius pair to the pharmNPI.erx_pharm_zip_pairs table
		/// </summary>
		/// <param name="zipPair"></param>
		/// <param name="iUserId"></param>
        public void SaveZipRadiusPair(ZipCodeRadiusPair zipPair, int iUserId)
		{
			using (DatabaseClient smartDB = new DatabaseClient(InstanceMgr.ProcessInstance))
			{
				smartDB.BeginSmartTransaction();
				try
				{
					// delete pre-existing entry since zip is the primary key
					DeleteZipRadiusPair(smartDB, zipPair, iUserId);

					// insert the zip-radius into the db
					StringBuilder strSql = new StringBuilder();
					List<SmartParam> lstParams = new List<SmartParam>();
					strSql.Length = 0;
					strSql.Append(" INSERT INTO erx_pharm_zip_pairs(zip, radius, created_by, create_timestamp, modified_by, modify_timestamp) ");
					strSql.Append(" VALUES(@zip, @radius, @created_by, @create_timestamp, @modified_by, @modify_timestamp) ");
					lstParams.Add(new SmartParam("@zip", zipPair.ZipCode));
					lstParams.Add(new SmartParam("@radius", zipPair.Radius));
					lstParams.Add(new SmartParam("@created_by", iUserId));
					lstParams.Add(new SmartParam("@modified_by", iUserId));
					// Taken once so that the create and modify timestamps match exactly for the
					// new row.
					DateTime now = DateTime.Now;
					lstParams.Add(new SmartParam("@create_timestamp", now));
					lstParams.Add(new SmartParam("@modify_timestamp", now));
					smartDB.ExecuteNonQuery(strSql.ToString(), lstParams.ToArray());
				}
				catch (Exception)
				{
					// Rolling back here undoes the delete as well, so a failed insert leaves any
					// earlier pair for this zip in place.
					smartDB.RollbackSmartTransaction();
					throw;
				}
				smartDB.CommitSmartTransaction();
			}
		}
    }
}
