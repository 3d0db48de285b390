using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Web.Services.Protocols;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Erx;
using GalraNo.NextMD;
using GalraNo.NextMD.Attributes;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Messages;
using GalraNo.SureScripts.Plugins;
using GalraNo.SureScripts.Plugins.Retail;
using System.Data;

namespace GalraNo.SureScripts.Plugins.PharmacyDownload
{
	[QueueProcessorConfigClassAttribute(typeof(SureScriptsPharmacyDownloadConfig))]
	[GlobalizedCategory("CategoryRetail", typeof(SureScriptsPharmacyDownloadConfig), "SureScriptsERX.Properties.Resources"),
	GlobalizedName("NamePharmacyDownload", typeof(SureScriptsPharmacyDownloadConfig), "SureScriptsERX.Properties.Resources"),
	GlobalizedDescription("DescriptionPharmacyDownload", typeof(SureScriptsPharmacyDownloadConfig), "SureScriptsERX.Properties.Resources")]
	public class SureScriptsPharmacyDownloadQueue: QueueProcessorBase<SureScriptsPharmacyDownloadConfig>, IDisposable
	{
		/// <summary>
		/// Kept so that OpenDBConnection can open a new connection for each step.
		/// </summary>
		private OdbcDataSource m_dsn = null;
		/// <summary>
		/// eRx user id written into created_by and modified_by; only set when Config.Enabled is
		/// true.
		/// </summary>
		private int miUserID;
		private string msURL;
		private string msProxyAddress;
		private int miTimeout;
		private string msSiteID;
		private string msZipCodes;
		private string msVersion;
		/// <summary>
		/// Shared log for every step; Dispose releases it.
		/// </summary>
		private ProcessorLog PharmacyLog = new ProcessorLog();

		/// <summary>
		/// Copies the config values into fields once. When enabled, it opens one short-lived
		/// connection to read the version and user id, then resets the host's counters.
		/// </summary>
		public SureScriptsPharmacyDownloadQueue(OdbcDataSource dsn): base(dsn, new SureScriptsPharmacyDownloadConfig(dsn))
		{
			m_dsn = dsn;
			msURL = Config.ExportURL;
			miTimeout = Config.WebServiceTimeout;
			msSiteID = Config.SiteID;
			msZipCodes = Config.ZipCodes;
			msProxyAddress = Config.ProxyServerAddress;

			if(Config.Enabled)
			{
				using(ClientDatabaseConnection Conn = OpenDBConnection())
				{
					msVersion = Conn.Version.VersionNumber;
					miUserID = ProcessorUtility.GetERXUserID(Conn);
				}

				FireTransCompleteEvent(String.Empty, enumQueueProcessorMessageType.ResetCounters, 0, true, String.Empty);
			}
		}

		/// <summary>
		/// Same setup as the other constructor, but the config is loaded for the named instance.
		/// </summary>
		public SureScriptsPharmacyDownloadQueue(OdbcDataSource dsn, string instanceName): base(dsn, new SureScriptsPharmacyDownloadConfig(dsn, instanceName))
		{
			m_dsn = dsn;
			msURL = Config.ExportURL;
			miTimeout = Config.WebServiceTimeout;
			msSiteID = Config.SiteID;
			msZipCodes = Config.ZipCodes;
			msProxyAddress = Config.ProxyServerAddress;

			if(Config.Enabled)
			{
				using(ClientDatabaseConnection Conn = OpenDBConnection())
				{
					msVersion = Conn.Version.VersionNumber;
					miUserID = ProcessorUtility.GetERXUserID(Conn);
				}

				FireTransCompleteEvent(String.Empty, enumQueueProcessorMessageType.ResetCounters, 0, true, String.Empty);
			}
		}

		/// <summary>
		/// Returns an empty string on success, or the nested exception message on failure. The
		/// pharmacy count is reported to the host as that many TransComplete events, not as the
		/// return value.
		/// </summary>
		protected override string HandleMessageProcessing()
		{
			string sMessageResponse = string.Empty;
			int iTotalPharmacies = 0;

			try
			{
				PharmacyLog.LogTrace("Starting Pharmacy Download");

				if(ProcessorUtility.ValidateVersion(PharmacyLog, msVersion, "5.8.0.51", "pharmacy xref"))
				{
					PharmacyLog.LogTrace("Downloading the 5.8 way");
					iTotalPharmacies = DownloadPost58();
				}
				else
				{
					PharmacyLog.LogTrace("Downloading the pre-5.8 way");
					iTotalPharmacies = DownloadPre58();
				}

				PharmacyLog.LogTrace("Completed Pharmacy Download");

				// One event per counted pharmacy; a count of 3 fires 3 events. The xref steps on
				// the newer path fire their own events separately.
				for(int iPharm = 0; iPharm < iTotalPharmacies; iPharm++)
				{
					FireTransCompleteEvent("Transaction Complete", enumQueueProcessorMessageType.TransComplete, 0, true, "Pharmacy Data");
				}
			}
			catch(Exception exc)
			{
				PharmacyLog.CatchHandler(exc, "HandleMessageProcessing()");
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(exc);
				sMessageResponse = GalraNo.NextMD.UtilityFunctions.RecursiveExceptionMessage(exc);
			}

			return sMessageResponse;
		}

		#region Pharmacy Download Methods

		/// <summary>
		/// Runs merge, fax auto-match, new-pharmacy add and expiry removal in that order. The xref
		/// steps run even when the download returned null, working on whatever erx_pharmacy_mstr
		/// already holds. Only the merge count is returned; on an exception, the count reached so
		/// far is returned.
		/// </summary>
		private int DownloadPost58()
		{
			int iTotalPharms = 0;
			try
			{

				PharmacyLog.LogTrace("*****Pharmacy Download Starting*****");

				//Call the Web Service to get the pharmacy data
				PharmacyLog.LogTrace("Calling Web Service to Download Pharmacies");
				DataTable PharmacyDownloaded = GetPharmacyDownload();

				//If we have an existing download, process it
				PharmacyLog.LogTrace("Processing Downloaded Pharmacies");
				if(PharmacyDownloaded != null)
				{
					iTotalPharms = MergeSureScriptsPharmacies(PharmacyDownloaded);
				}

				//autmatch pharmacies to erx_pharmacy_xref if selected
				if(Config.AutoMatch)
				{
					// Runs before the add step, so pharmacies mapped here already have xref rows
					// and drop out of the add step's NOT IN query.
					AutoMatchPharmaciesInXref();
				}

				if(Config.ImportNewPharmacies)
				{
					AutoAddNewPharmaciesXref();
				}
				
				// Runs after the match and add steps, so xref rows for pharmacies whose unenroll
				// date has passed are removed even if earlier steps touched them.
				UnmapExpiredPharmacyXref();
				
				if(PharmacyDownloaded == null)
				{
					PharmacyLog.LogWarning("No pharmacy table returned");
				}
			}
			catch(Exception exc)
			{
				PharmacyLog.CatchHandler(exc, "DownloadPost58()");
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(exc);
			}
			finally
			{
				PharmacyLog.LogTrace("*****Pharmacy Download Complete*****");
			}

			return iTotalPharms;
		}

		/// <summary>
		/// Removes pharmacies from the erx_pharmacy_xref that are no longer enrolled  
		/// </summary>
		private void UnmapExpiredPharmacyXref()
		{
			try
			{
				using(DatabaseClient adapter = OpenDBConnection())
				{
					// Only pharmacies that have an xref row and an unenroll date earlier than the
					// database server's GETDATE() are returned. Rows with a null unenroll date
					// fail the comparison and are kept.
					using(SmartDataTable expiredPharmacies = new SmartDataTable("SELECT p.ncpdp_id, p.name, p.surescripts_unenroll_date FROM erx_pharmacy_mstr p join erx_pharmacy_xref x ON p.ncpdp_id = x.ncpdp_id WHERE surescripts_unenroll_date < GETDATE()", adapter))
					{
						if(expiredPharmacies.Count > 0)
						{
							PharmacyLog.LogInfo("Removing expired pharmacies from erx_phamracy_xref");
							foreach(SmartRow pharmacy in expiredPharmacies)
							{
								PharmacyLog.LogInfo(String.Format("Removing {0} - NCPDPID: {1}: Expired on {2:G}", pharmacy["name"].GetString(), pharmacy["ncpdp_id"].GetString(), pharmacy["surescripts_unenroll_date"].GetDateTime()));
								// Deletes one pharmacy at a time and fires an event for each. If a
								// later delete fails, the earlier ones stay applied.
								adapter.ExecuteNonQuery("DELETE FROM erx_pharmacy_xref WHERE ncpdp_id = @ncpdpid", new SmartParam("@ncpdpid", pharmacy["ncpdp_id"].GetString()));
								FireTransCompleteEvent("Transaction Complete", enumQueueProcessorMessageType.TransComplete, 0, true, "Pharmacy Data");
							}
						}
					}
				}
			}
			catch(Exception exc)
			{
				// Errors are only logged; the caller goes on as if the step succeeded.
				PharmacyLog.CatchHandler(exc, "UnmapExpiredPharmacyXref()");
			}
		}

		/// <summary>
		/// Has no try block, so errors reach HandleMessageProcessing's catch. The count is merged
		/// rows plus the count from AutoMatchPharmacies, which includes updated and inserted
		/// pharmacy_mstr rows.
		/// </summary>
		private int DownloadPre58()
		{
			int iTotalPharms = 0;

			//Call the Web Service to get the pharmacy data
			PharmacyLog.LogTrace("Calling Web Service to Download Pharmacies");
			DataTable PharmacyDownloaded = GetPharmacyDownload();

			//If we have an existing download, process it
			PharmacyLog.LogTrace("Processing Downloaded Pharmacies");
			if(PharmacyDownloaded != null)
			{
				iTotalPharms = MergeSureScriptsPharmacies(PharmacyDownloaded);

				if (Config.AutoMatch)
				{
					PharmacyLog.LogTrace("Auto-matching downloaded pharmacies");
					iTotalPharms += AutoMatchPharmacies();
				}
			}
			else
			{
				PharmacyLog.LogTrace("No pharmacy table returned");
			}

			return iTotalPharms;
		}

		/// <summary>Merge the downloaded Pharmacy Database</summary>
		public int MergeSureScriptsPharmacies(DataTable dtPharm)
		{
			int iBeforeCount = 0;
			int iNumPharmacies = 0;
			string sSQL = String.Empty;

			// The target table must match the TableName that GetPharmacyDownload gave the
			// downloaded table for the same version.
			if (ProcessorUtility.ValidateVersion(PharmacyLog, msVersion, "5.8.0.51", "pharmacy xref"))
			{
				sSQL = "SELECT * FROM erx_pharmacy_mstr";
			}
			else
			{
				sSQL = "SELECT * FROM surescripts_pharmacy_mstr";
			}

			PharmacyLog.LogTrace("Merging pharmacies");
	
			using(DatabaseClient adapter = OpenDBConnection())
			{
				using(SmartDataTable surescriptspharmacymstr = new SmartDataTable(sSQL, adapter))
				{
					// row_timestamp is dropped from the loaded table before the merge.
					surescriptspharmacymstr.DataTable.Columns.Remove(surescriptspharmacymstr.DataTable.Columns["row_timestamp"]);

					if(surescriptspharmacymstr != null)
					{
						iBeforeCount = surescriptspharmacymstr.Count;
						// With MissingSchemaAction.Ignore, downloaded columns the target table
						// lacks are left out rather than added.
						surescriptspharmacymstr.MergeForceAdd(dtPharm, false, MissingSchemaAction.Ignore);
						surescriptspharmacymstr.Update();
						// This is net row growth: 100 rows before and 110 after gives 10. Existing
						// rows that were only updated do not change the difference.
						iNumPharmacies = surescriptspharmacymstr.Count - iBeforeCount;
					}
                }
			}			

			PharmacyLog.LogTrace(String.Format("{0} pharmacies added or updated from the server", iNumPharmacies));

			return iNumPharmacies;
		}

		/// <summary>
		/// Adds four audit columns and fills every row with miUserID and one DateTime.Now captured
		/// before the loop, so the whole batch shares a timestamp. DataColumnCollection.AddRange
		/// throws if the table already has a column with one of these names.
		/// </summary>
		public void AddAuditCoulmns(ref DataTable dtTemp)
		{
			PharmacyLog.LogTrace("adding audit columns");

			//Get an array of datacolumns 
			DataColumn dcCreatedBy = new DataColumn("created_by", System.Type.GetType("System.Int32"));
			DataColumn dcModifiedBy = new DataColumn("modified_by", System.Type.GetType("System.Int32"));
			DataColumn dcCreateTimeStamp = new DataColumn("create_timestamp", System.Type.GetType("System.DateTime"));
			DataColumn dcModifyTimeStamp = new DataColumn("modify_timestamp", System.Type.GetType("System.DateTime"));
			DateTime dtCurr = DateTime.Now;

			dtTemp.Columns.AddRange(new DataColumn[4] {dcCreatedBy, dcModifiedBy, dcCreateTimeStamp, dcModifyTimeStamp});

			//Add audit columns
			foreach(DataRow drRow in dtTemp.Rows)
			{
				// The user id is stored as a string; the DataRow converts it to the column's Int32
				// type.
				drRow["created_by"] = miUserID.ToString();
				drRow["modified_by"] = miUserID.ToString();
				drRow["create_timestamp"] = dtCurr;
				drRow["modify_timestamp"] = dtCurr;			
			}
		}

		/// <summary>
		/// Older-path insert. It copies currently enrolled rows from surescripts_pharmacy_mstr into
		/// pharmacy_mstr with new GUID ids and both indicators set to 'Y'. Returns rows affected,
		/// or 0 if the statement fails.
		/// </summary>
		private int AutoAddNewPharmacies()
		{
			int NewPharmacies = 0;
			// Fax characters 1–10 become fax and characters 11–20 become fax_extras; the NOT IN
			// clause skips NCPDP ids pharmacy_mstr already holds.
			string sSQL = "INSERT INTO pharmacy_mstr (pharmacy_id, ncpdp_id, name, " +
				"address_line_1, address_line_2, city, state, zip, phone, fax, fax_extras, service_level, " +
				"store_number, surescripts_partner_account, surescripts_enroll_date, " +
				"surescripts_unenroll_date, created_by, modified_by, active_erx_ind, rx_by_fax_ind, pharmacy_model) " +
				"SELECT " +
				"newid(), ncpdp_id, name, address_line_1, address_line_2, city, state, zip, phone, " +
				"SUBSTRING(fax, 1, 10), SUBSTRING(fax, 11, 10), " +
				"service_level, store_number, surescripts_partner_account, surescripts_enroll_date, surescripts_unenroll_date, @CreatedBy, @ModifiedBy, 'Y','Y', pharmacy_model " +
				"FROM surescripts_pharmacy_mstr " +
				"WHERE @Now1 >= surescripts_enroll_date " +
				"AND @Now2 <= surescripts_unenroll_date " +
				"AND ncpdp_id NOT IN (SELECT ncpdp_id FROM pharmacy_mstr WHERE ncpdp_id IS NOT NULL)";

			try
			{
				PharmacyLog.LogTrace("Auto add new pharmacies");

				using (DatabaseClient adapter = OpenDBConnection())
				{
					// Both date parameters get the current time, so only pharmacies enrolled as of
					// now qualify.
					NewPharmacies = adapter.ExecuteNonQuery(sSQL,
						new SmartParam("@CreatedBy", miUserID),
						new SmartParam("@ModifiedBy", miUserID),
						new SmartParam("@Now1", DateTime.Now),
						new SmartParam("@Now2", DateTime.Now));
				}

			}
			catch (Exception exc)
			{
				PharmacyLog.CatchHandler(exc, "AutoAddNewPharmacies()");
			}
			return NewPharmacies;
		}

		/// <summary>
		/// Older-path matching. Each currently enrolled SureScripts row takes the first non-deleted
		/// pharmacy_mstr row, in name order, with the same NCPDP id, or else with a matching fax.
		/// The matched row is overwritten with the SureScripts values. Because each SureScripts row
		/// takes the first match, one local row can be overwritten several times, and the last
		/// write wins.
		/// </summary>
		public int AutoMatchPharmacies()
		{
			int iNumMatched = 0;
			
			//check for enrolled pharmacies in the sspm table
			string SqlSprmPharmacies = "SELECT ncpdp_id, name, address_line_1, address_line_2, city, state, zip, phone, fax, " +
				"service_level, store_number, surescripts_partner_account, surescripts_enroll_date, surescripts_unenroll_date, pharmacy_model " +
				"FROM surescripts_pharmacy_mstr " +
				"WHERE @Now1 >= surescripts_enroll_date " +
				"AND @Now2 <= surescripts_unenroll_date ORDER BY name";


			string SqlPmPharmacies = "SELECT pharmacy_id, ncpdp_id, name, address_line_1, address_line_2, city, state, zip, phone, fax, fax_extras, " +
				"service_level, store_number, surescripts_partner_account, " +
				"surescripts_enroll_date, surescripts_unenroll_date, " +
				"active_erx_ind, rx_by_fax_ind, pharmacy_model " +
				"FROM pharmacy_mstr WHERE delete_ind = 'N' ORDER BY name";
			
			try
			{
				PharmacyLog.LogTrace("auto match pharmacies");

				using (DatabaseClient adapter = OpenDBConnection())
				{
					SmartDataTable sdtSpmPharmacies = new SmartDataTable(SqlSprmPharmacies, adapter, new SmartParam("@Now1", DateTime.Now), new SmartParam("@Now2", DateTime.Now));
					SmartDataTable sdtPmPharmacies = new SmartDataTable(SqlPmPharmacies, adapter);
					
					// With no local pharmacies, nothing is matched, but the new-pharmacy insert
					// below still runs.
					if (sdtPmPharmacies.Count > 0)
					{
						foreach (SmartRow srPharmacy in sdtSpmPharmacies)
						{
							// Values are trimmed before comparing; the local fax is compared with
							// Utility.SubString of the SureScripts fax with argument 10.
							SmartRow sr = sdtPmPharmacies.Cast<SmartRow>().Where(ph => (ph["ncpdp_id"].GetString().Trim() == srPharmacy["ncpdp_id"].GetString().Trim() || (ph["ncpdp_id"].GetString().Trim() != srPharmacy["ncpdp_id"].GetString().Trim() && ph["fax"].GetString().Trim() == Utility.SubString(srPharmacy["fax"].GetString().Trim(), 10)))).FirstOrDefault();

							if(sr != null)
							{
								sr["ncpdp_id"] = new SmartValue(srPharmacy["ncpdp_id"].GetString());
								sr["surescripts_enroll_date"] = new SmartValue(srPharmacy["surescripts_enroll_date"].GetDateTime());
								sr["surescripts_unenroll_date"] = new SmartValue(srPharmacy["surescripts_unenroll_date"].GetDateTime());
								sr["surescripts_partner_account"] = new SmartValue(srPharmacy["surescripts_partner_account"].GetString());
								sr["fax"] = new SmartValue(Utility.SubString(srPharmacy["fax"].GetString(), 10));
								sr["service_level"] = new SmartValue(srPharmacy["service_level"].GetString());
								sr["store_number"] = new SmartValue(srPharmacy["store_number"].GetString());
								sr["active_erx_ind"] = new SmartValue("Y");
								sr["rx_by_fax_ind"] = new SmartValue("Y");
								sr["pharmacy_model"] = new SmartValue(srPharmacy["pharmacy_model"].GetString());
							}
						}
						// Writes every changed row back; the number written becomes the matched
						// count.
						iNumMatched = sdtPmPharmacies.UpdateAndCount();
					}
				}

				// Runs after matching, so NCPDP ids just copied onto local rows are excluded by
				// the insert's NOT IN clause.
				if(Config.ImportNewPharmacies)
				{
					iNumMatched += AutoAddNewPharmacies();
				}
			}
			catch(Exception exc)
			{
				PharmacyLog.CatchHandler(exc, "AutoMatchPharmacies()");
			}

			return iNumMatched;
		}

		#endregion
		
		#region HelperMethods
		
		/// <summary>
		/// Returns the downloaded table, or null if the service could not be created or any error
		/// occurred. Errors are only logged.
		/// </summary>
		private DataTable GetPharmacyDownload()
		{
			DataTable dtPharmacyDownload = null;
			string sZipCodes = string.Empty;
			string sNCPDPIds = string.Empty;
			try
			{
				// The newer schema builds the zip/radius and NCPDP lists from the database. The
				// older one sends the configured zip string and an empty NCPDP list.
				if(ProcessorUtility.ValidateVersion(PharmacyLog, msVersion, "5.8.0.51", "getting zip codes"))
				{

					sZipCodes = GetZipCodes();
					sNCPDPIds = GetNCPDPIDs();
				}
				else
				{
					sZipCodes = msZipCodes;
				}

				PharmacyLog.LogTrace(String.Format("Using zip codes: {0}", sZipCodes));
				PharmacyLog.LogTrace(String.Format("Using NCPDPID's: {0}", sNCPDPIds));

				using(SureScriptsERX.SureScripts.SureScriptsWebServicev4 mySvc = ProcessorUtility.InitializeWS(msURL, msProxyAddress, miTimeout))
				{
					if(mySvc != null)
					{
						dtPharmacyDownload = mySvc.GetPharmacyDownload(msSiteID, sZipCodes, sNCPDPIds);
					}
				}

				if(dtPharmacyDownload != null)
				{
					// Audit columns are added before the merge, so merged rows carry created_by,
					// modified_by and timestamps.
					AddAuditCoulmns(ref dtPharmacyDownload);

					// The table name set here matches the table that MergeSureScriptsPharmacies
					// loads for the same version.
					if (ProcessorUtility.ValidateVersion(PharmacyLog, msVersion, "5.8.0.51", "naming client-side tables"))
					{
						dtPharmacyDownload.TableName = "erx_pharmacy_mstr";
					}
					else
					{
						dtPharmacyDownload.TableName = "surescripts_pharmacy_mstr";
					}
				}
			}
			catch(System.Web.Services.Protocols.SoapException exc)
			{
				PharmacyLog.CatchHandler(exc, "GetPharmacyDownload()");
			}
			catch(System.Net.WebException exc)
			{
				PharmacyLog.WebExceptionCatchHandler(exc, "GetPharmacyDownload");
			}
			catch(Exception exc)
			{
				PharmacyLog.CatchHandler(exc, "GetPharmacyDownload()");
			}

			return dtPharmacyDownload;
		}

		/// <summary>
		/// Returns NCPDPIDs separated by commas from the erx_pharmacy_mstr
		/// </summary>
		/// <returns></returns>
		private string GetNCPDPIDs()
		{
			//delimited by commas
			StringBuilder ncpdpIDs = new StringBuilder();

			// Each id is followed by a comma, including the last: ids A and B give "A,B,". Returns
			// an empty string when there are no rows, or a partial list if reading fails midway.
			try
			{
				PharmacyLog.LogTrace("getting NCPDPID's");

				using(DatabaseClient adapter = OpenDBConnection())
				{
					using (SmartDataTable Pharmacies = new SmartDataTable("SELECT ncpdp_id FROM erx_pharmacy_mstr", adapter))
					{
						foreach(SmartRow pharmacy in Pharmacies)
						{
							ncpdpIDs.AppendFormat("{0},", pharmacy["ncpdp_id"].GetString());
						}
					}
				}
			}
			catch (Exception exc)
			{
				PharmacyLog.CatchHandler(exc, "GetNCPDPIDs()");
			}

			return ncpdpIDs.ToString();
		}

		/// <summary>
		/// Loads zip codes from erx_pharm_zip_pairs and returns a string of zip codes delimited
		/// by semicolon zip and radius together and a comma between groups
		/// </summary>
		/// <returns></returns>
		private string GetZipCodes()
		{
			StringBuilder zipCodes = new StringBuilder();

			// Each row becomes "zip;radius,": rows (12345, 10) and (54321, 25) give
			// "12345;10,54321;25,". An error midway returns the pairs built so far.
			try
			{
				PharmacyLog.LogTrace("getting zip codes");

				using (DatabaseClient adapter = OpenDBConnection())
				{
					using (SmartDataTable zipTable = new SmartDataTable("SELECT zip, radius FROM erx_pharm_zip_pairs", adapter))
					{
						foreach(SmartRow zipRow in zipTable)
						{
							zipCodes.AppendFormat("{0};{1},", zipRow["zip"].GetString(), zipRow["radius"].GetString());
						}
					}
				}
			}
			catch (Exception exc)
			{
				PharmacyLog.CatchHandler(exc, "GetZipCodes()");
			}

			return zipCodes.ToString();
		}

		/// <summary>
		/// Tests pharmacies downloaded to the erx_pharmacy_mstr for pharmacies that match via fax number and adds them to the erx_pharmacy_xref
		/// </summary>
		public void AutoMatchPharmaciesInXref()
		{
			// Candidates are enrolled, unmapped erx_pharmacy_mstr rows and non-deleted, unmapped
			// pharmacy_mstr rows. A local row matches when its trimmed fax equals the first 10
			// characters of the trimmed SureScripts fax.
			try
			{
				PharmacyLog.LogTrace("Auto-matching downloaded pharmacies");

				using (DatabaseClient adapter = OpenDBConnection())
				{
					SmartDataTable surescriptsPharmacies = new SmartDataTable("SELECT ncpdp_id, fax, name FROM erx_pharmacy_mstr WHERE ncpdp_id NOT IN (SELECT ncpdp_id from erx_pharmacy_xref) AND  @Now1 >= surescripts_enroll_date AND @Now2 <= surescripts_unenroll_date", adapter, new SmartParam("@Now1", DateTime.Now), new SmartParam("@Now2", DateTime.Now));
					PharmacyLog.LogTrace(String.Format("{0} pharmacies from erx_pharmacy_mstr", surescriptsPharmacies.Count));
					
					SmartDataTable smPharmacies = new SmartDataTable("SELECT pharmacy_id, fax, name FROM pharmacy_mstr WHERE delete_ind = 'N' AND pharmacy_id NOT IN (SELECT pharmacy_id from erx_pharmacy_xref)", adapter);
					PharmacyLog.LogTrace(String.Format("{0} pharmacies from pharmacy_mstr", smPharmacies.Count));
					
					if (smPharmacies.Count > 0)
					{
						foreach (SmartRow srPharmacy in surescriptsPharmacies)
						{
							SmartRow sr = smPharmacies.Cast<SmartRow>().Where(ph => ph["fax"].GetString().Trim() == Utility.SubString(srPharmacy["fax"].GetString().Trim(), 0, 10)).FirstOrDefault();
							if (sr != null)
							{
								// A mapping is written only when the fax pattern hits exactly one
								// row in each table, so ambiguous fax numbers are skipped. Quotes
								// are doubled for the DataTable.Select filter syntax.
								if (smPharmacies.DataTable.Select(String.Format("fax LIKE '%{0}%'", sr["fax"].GetString().Replace("'", "''"))).Length == 1 && surescriptsPharmacies.DataTable.Select(String.Format("fax LIKE '%{0}%'", Utility.SubString(srPharmacy["fax"].GetString().Trim(), 0, 10).Replace("'", "''"))).Length == 1)
								{
									adapter.ExecuteNonQuery("INSERT INTO erx_pharmacy_xref ( ncpdp_id, pharmacy_id, created_by, modified_by ) VALUES ( p1, p2, p3, p4 )",
										new SmartParam("p1", srPharmacy["ncpdp_id"].GetString()),
										new SmartParam("p2", sr["pharmacy_id"].GetString()),
										new SmartParam("p3", miUserID),
										new SmartParam("p4", miUserID));

									PharmacyLog.LogInfo(String.Format("mapping {0} ({1}) to {2} ({3})", sr["name"].GetString(), sr["pharmacy_id"].GetString(), srPharmacy["name"].GetString(), srPharmacy["ncpdp_id"].GetString()));
									// Each mapping inserts one xref row and fires one event; the
									// local tables are not reloaded between mappings.
									FireTransCompleteEvent("Transaction Complete", enumQueueProcessorMessageType.TransComplete, 0, true, "Pharmacy Data");
								}
							}
						}
					}
				}
			}
			catch(Exception exc)
			{
				PharmacyLog.CatchHandler(exc, "AutoMatchPharmaciesInXref()");
			}
		}

		/// <summary>
		/// Adds pharmacies that were imported but aren't in the erx_pharmacy_xref to pharmacy_mstr and the erx_pharmacy_xref
		/// </summary>
		private void AutoAddNewPharmaciesXref()
		{
			// Calls ng_erx_add_pharmacy for each enrolled erx_pharmacy_mstr row that has no xref
			// row; the procedure returns the new id through po_pharmacy_id.
			SmartParam poPharmHandle = null;
			
			try
			{
				PharmacyLog.LogInfo("Adding new pharmacies");

				using (DatabaseClient adapter = OpenDBConnection())
				{
					// The query already splits fax into its first 10 characters and fax_extras.
					SmartDataTable surescriptsPharmacy = new SmartDataTable("SELECT ncpdp_id, npi, name, address_line_1, address_line_2, city, state, zip, phone, SUBSTRING(fax, 1, 10) AS fax, SUBSTRING(fax, 11, 10) AS fax_extras, network FROM erx_pharmacy_mstr WHERE ncpdp_id NOT IN (SELECT ncpdp_id from erx_pharmacy_xref) AND  @Now1 >= surescripts_enroll_date AND @Now2 <= surescripts_unenroll_date", adapter, new SmartParam("@Now1", DateTime.Now), new SmartParam("@Now2", DateTime.Now));
					
					try
					{
						List<SmartParam> agParameters = new List<SmartParam>();
						
						foreach (SmartRow row in surescriptsPharmacy)
						{
							// With auto-match off, any pharmacy whose fax already exists in
							// pharmacy_mstr is skipped. With auto-match on, no fax check is made
							// here.
							if (!Config.AutoMatch)
							{
								decimal dHasRows = adapter.ExecuteScalar("SELECT count(*) FROM pharmacy_mstr WHERE fax = p1", new SmartParam("p1", Utility.SubString(row["fax"].GetString(), 0, 10)));
								// The scalar comes back as a decimal and is turned into an int
								// through its string form.
								if (Int32.Parse(dHasRows.ToString()) > 0)
									continue;
							}

							agParameters.Clear();
							// A new output parameter is made for each row, so the log line below
							// reads this row's new id.
							poPharmHandle = new SmartParam("po_pharmacy_id", DBCommand.DbDataTypes.eGuid, ParameterDirection.Output);
							agParameters.Add(poPharmHandle);
							agParameters.Add(new SmartParam("pi_name", row["name"].GetString()));
							agParameters.Add(new SmartParam("pi_ncpdp_id", row["ncpdp_id"].GetString()));
							agParameters.Add(new SmartParam("pi_address_line_1", row["address_line_1"].GetString()));
							agParameters.Add(new SmartParam("pi_address_line_2", row["address_line_2"].GetString()));
							agParameters.Add(new SmartParam("pi_city", row["city"].GetString()));
							agParameters.Add(new SmartParam("pi_state", row["state"].GetString()));
							agParameters.Add(new SmartParam("pi_zip", row["zip"].GetString()));
							agParameters.Add(new SmartParam("pi_phone", row["phone"].GetString()));
							agParameters.Add(new SmartParam("pi_fax", Utility.SubString(row["fax"].GetString(), 0, 10)));
							agParameters.Add(new SmartParam("pi_fax_extra", Utility.SubString(row["fax"].GetString(), 10)));
							agParameters.Add(new SmartParam("pi_service_level", String.Empty));
							agParameters.Add(new SmartParam("pi_store_number", String.Empty));
							agParameters.Add(new SmartParam("pi_partner_account", String.Empty));
							agParameters.Add(new SmartParam("pi_enroll", String.Empty));
							agParameters.Add(new SmartParam("pi_unenroll", String.Empty));
							agParameters.Add(new SmartParam("pi_pharmacy_model", String.Empty));
							agParameters.Add(new SmartParam("pi_network", row["network"].GetString()));

							if (ProcessorUtility.ValidateVersion(PharmacyLog, msVersion, "5.8.0.51", "adding npi - NIST compliance"))
							{
								agParameters.Add(new SmartParam("pi_npi", row["npi"].GetString()));
							}

							adapter.ExecuteStoredProcedure("ng_erx_add_pharmacy", agParameters.ToArray());

							PharmacyLog.LogInfo(String.Format("adding new pharmacy {0} ({1}) to {2} ({3})", row["name"].GetString(), new SmartValue(poPharmHandle.Value).GetString(), row["name"].GetString(), row["ncpdp_id"].GetString()));
							FireTransCompleteEvent("Transaction Complete", enumQueueProcessorMessageType.TransComplete, 0, true, "Pharmacy Data");
						}
					}
					finally
					{
						// Disposes the table even when the loop throws; the outer catch then logs
						// the error.
						if (surescriptsPharmacy != null)
						{
							surescriptsPharmacy.Dispose();
						}
					}
				}
			}
			catch(Exception exc)
			{
				PharmacyLog.CatchHandler(exc, "AutoAddNewPharmaciesXref()");
			}
		}

		/// <summary>
		/// Passes a non-null exception and function name to the log's handler; a null exception
		/// returns without logging.
		/// </summary>
		private void CatchHandler( System.Exception eEx, string sFunction)
		{
			string sTxt = string.Empty;
			if(eEx == null)
			{
				sTxt = sFunction + ": No Message";
				return;
			}
			else
			{
				sTxt = sFunction + "\t" + eEx.Message;
			}

			PharmacyLog.CatchHandler(eEx, sFunction);
		}

		#endregion

		#region Common Methods

		/// <summary>
		/// Opens a new connection tagged with this processor's name and the log-file setting;
		/// callers dispose it with using.
		/// </summary>
		private ClientDatabaseConnection OpenDBConnection()
		{
			return ProcessorUtility.OpenDBConnection(m_dsn, "SureScripts Automated Pharmacy Download", Config.EnableLogFile);
		}

		/// <summary>
		/// Releases the shared log; the connections are disposed by the steps that open them.
		/// </summary>
		public void Dispose()
		{
			if(PharmacyLog != null)
			{
				PharmacyLog.Dispose();
			}
		}

		#endregion

	}
}
