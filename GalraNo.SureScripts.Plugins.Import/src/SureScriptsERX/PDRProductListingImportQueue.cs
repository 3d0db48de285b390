/*
 * Imports a product listing from a web source into the pdr_fdb_prod_list table, but only when a
 * separate signal file reports a newer timestamp than the one stored in Config.LastFileDateTime.
 * HandleMessageProcessing drives the run: it downloads and parses the signal file, downloads the
 * listing, truncates the table, inserts one row per CSV line through ProcessLine, and saves the
 * raw signal text back to the config. Every database step opens its own short-lived connection
 * through OpenDBConnection. Messages go to a ProcessorLog that is released in Dispose.
 */
#region

using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Net;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;
using GalraNo.Data;
using GalraNo.NextMD;
using GalraNo.NextMD.Attributes;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Messages;
using GalraNo.SureScripts.Plugins;
using SureScriptsERX.Properties;

#endregion

namespace SureScriptsERX
{
	[QueueProcessorConfigClass(typeof(PDRProductListingImportConfig))]
	[GlobalizedDescription("DescriptionPDRProductListingImport", typeof(PDRProductListingImportConfig), "SureScriptsERX.Properties.Resources")]
	[GlobalizedCategory("CategoryRetail", typeof(PDRProductListingImportConfig), "SureScriptsERX.Properties.Resources")]
	[GlobalizedName("NamePDRProductListingImport", typeof(PDRProductListingImportConfig), "SureScriptsERX.Properties.Resources")]
	public class PDRProductListingImportQueue : QueueProcessorBase<PDRProductListingImportConfig>, IDisposable
	{
		private readonly OdbcDataSource m_dsn;
		private readonly string msURL;
		private readonly string msSignalURL;
		/// <summary>
		/// ProcessorLog picks its log file from the first stack frame whose type name contains a
		/// keyword; built here, that frame is this class's constructor, whose name contains
		/// "Import", so entries go to ss_import.xml.
		/// </summary>
		private readonly ProcessorLog PharmacyLog = new ProcessorLog();

		public PDRProductListingImportQueue(OdbcDataSource dsn)
			: base(dsn, new PDRProductListingImportConfig(dsn))
		{
			m_dsn = dsn;
			msURL = Config.ProductListingURL;
			msSignalURL = Config.SignalFileURL;

			// Only an enabled config opens a connection for GetERXUserID and fires the Initialize
			// event; the connection is disposed straight after that call.
			if (Config.Enabled)
			{
				using (ClientDatabaseConnection conn = OpenDBConnection())
				{
					ProcessorUtility.GetERXUserID(conn);
				}
				FireTransCompleteEvent(String.Empty, enumQueueProcessorMessageType.Initialize, 0, true, String.Empty);
			}
		}

		/// <summary>
		/// Same as the other constructor except that instanceName is passed to the config.
		/// </summary>
		public PDRProductListingImportQueue(OdbcDataSource dsn, string instanceName)
			: base(dsn, new PDRProductListingImportConfig(dsn, instanceName))
		{
			m_dsn = dsn;
			msURL = Config.ProductListingURL;
			msSignalURL = Config.SignalFileURL;

			if (Config.Enabled)
			{
				using (ClientDatabaseConnection conn = OpenDBConnection())
				{
					ProcessorUtility.GetERXUserID(conn);
				}
				FireTransCompleteEvent(String.Empty, enumQueueProcessorMessageType.Initialize, 0, true, String.Empty);
			}
		}

		protected override string HandleMessageProcessing()
		{
			string sMessage = string.Empty;
			int iRecordCount = 0;

			try
			{
				PharmacyLog.LogTrace("Starting PDR Product Listing Import");

				if (string.IsNullOrEmpty(msSignalURL))
				{
					throw new Exception("Signal File URL is not specified.");
				}

				// Get and parse Signnal File to check if we need to download the PDR Product file
				var signalFileData = GetSignalFileFromPDR();
				if (string.IsNullOrEmpty(signalFileData))
				{
					throw new Exception("Unable to retrieve signal file information");
				}

				// A missing or unparsable date becomes DateTime.MinValue, so on a first run with
				// no stored text the old date is MinValue and the import goes ahead.
				var oldSignalDate = ParseSignalFileDate(Config.LastFileDateTime) ?? DateTime.MinValue;
				var newSignalDate = ParseSignalFileDate(signalFileData) ?? DateTime.MinValue;

				// The run is skipped only when both dates parsed and the stored date is equal or
				// later; if either fails to parse, the import always proceeds.
				if (oldSignalDate.CompareTo(newSignalDate) >= 0)
				{
					if (oldSignalDate > DateTime.MinValue && newSignalDate > DateTime.MinValue)
					{
						PharmacyLog.LogTrace(String.Format("Signal File Date has not changed. Old Date: {0}, New Date: {1}. Aborting import.",
							oldSignalDate.ToShortDateString() + ' ' + oldSignalDate.ToShortTimeString(),
							newSignalDate.ToShortDateString() + ' ' + newSignalDate.ToShortTimeString()));
						return sMessage;
					}
				}

				PharmacyLog.LogTrace(String.Format("Signal File Date has changed. Old Date: {0}, New Date: {1}. Starting import.",
							oldSignalDate.ToShortDateString() + ' ' + oldSignalDate.ToShortTimeString(),
							newSignalDate.ToShortDateString() + ' ' + newSignalDate.ToShortTimeString()));

				// Download and process PDR Product file
				string productData = GetProductListingFromPDR();
				if (productData.Length > 0)
				{
					// The table is emptied before any insert, so a failure partway leaves it
					// partly filled; the throw below skips saving LastFileDateTime, so the next
					// run tries again.
					TruncatePdrTable();
					var productDataFile = productData.Split('\n');
					// Count tallies lines for which ProcessLine returned true. A blank line, such
					// as the one after a trailing newline, splits into one column and still counts
					// as success.
					iRecordCount += productDataFile.Count(line => ProcessLine(line.Trim().Split(',')));
					// A single failed row makes the count fall short and aborts the run before the
					// signal text is saved.
					if (iRecordCount < productDataFile.Length)
					{
						throw new Exception("Not all product listing rows were imported.");
					}
				}

				// Save last import date
				Config.LastFileDateTime = signalFileData;
				// What is stored is the full signal file text, not the parsed date;
				// ParseSignalFileDate reads its first 19 characters on the next run.
				ClientDatabaseConnection conn;
				using (conn = OpenDBConnection())
				{
					Config.Save(ref conn);
				}

				FireTransCompleteEvent("Transaction Complete", enumQueueProcessorMessageType.Information, 0, true, "Pharmacy Data");
				PharmacyLog.LogTrace("Total records processed: " + iRecordCount);
				PharmacyLog.LogTrace("Completed PDR Product Listing Import");
			}
			catch (Exception Ex)
			{
				// An empty return means success or a skipped run; otherwise the caller receives
				// the nested exception messages.
				PharmacyLog.CatchHandler(Ex, "HandleMessageProcessing()");
				ExceptionHandler.HandleException(Ex);
				sMessage = UtilityFunctions.RecursiveExceptionMessage(Ex);
			}

			return sMessage;
		}

		/// <summary>
		/// Open the database connection
		/// </summary>
		/// <returns>database connection</returns>
		ClientDatabaseConnection OpenDBConnection()
		{
			// Each call returns a new connection, which the caller must dispose.
			return ProcessorUtility.OpenDBConnection(m_dsn, "PDR Product Listing Imprort", Config.EnableLogFile);
		}

		public void Dispose()
		{
			if (PharmacyLog != null)
				PharmacyLog.Dispose();
		}

		/// <summary>
		/// Downloads the Product Listing file from PDR using the Product Listing URL
		/// </summary>
		/// <returns>PDRProductListing string</returns>
		string GetProductListingFromPDR()
		{
			WebClient wClient = new WebClient();
			// DownloadData throws on network or HTTP errors; HandleMessageProcessing catches them.
			// The bytes are decoded with Encoding.Default, so the text depends on the machine's
			// default encoding.
			byte[] rawdata = wClient.DownloadData(msURL);
			if (rawdata == null)
			{
				return null;
			}

			return System.Text.Encoding.Default.GetString(rawdata);
		}

		/// <summary>
		/// Downloads the SignalFile from PDR using the SignalFile URL
		/// </summary>
		/// <returns>SignalFile string</returns>
		string GetSignalFileFromPDR()
		{
			WebClient wClient = new WebClient();
			byte[] rawdata = wClient.DownloadData(msSignalURL);
			if (rawdata == null)
			{
				return null;
			}

			return System.Text.Encoding.Default.GetString(rawdata);
		}

		/// <summary>
		/// Returns a parsed date from the Signal File date fromat yyyy-MM-dd HH:mm:ss
		/// </summary>
		/// <param name="date">acquired signal file date</param>
		/// <returns>parsed date</returns>
		private DateTime? ParseSignalFileDate(string date)
		{
			// check for incompatible string lengths
			if (!String.IsNullOrEmpty(date) && date.Length >= 19)
			{
				// Nineteen characters is exactly the length of "yyyy-MM-dd HH:mm:ss", so anything
				// after the time, such as a newline, is ignored.
				var tmpDate = date.Substring(0, 19); // get just date and time
				DateTime parsedDate;
				// if we can successfully parse the date then return the date otherwise return nothing
				if (DateTime.TryParseExact(tmpDate, "yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.CurrentUICulture, System.Globalization.DateTimeStyles.None, out parsedDate))
				{
					return parsedDate;
				}
			}

			return null;
		}

		/// <summary>
		/// Truncate the PDR Product List table
		/// </summary>
		void TruncatePdrTable()
		{
			using (var conn = OpenDBConnection())
			{
				conn.ExecuteNonQuery("TRUNCATE TABLE pdr_fdb_prod_list");
			}
		}

		/// <summary>
		/// Process each line of the data file.
		/// </summary>
		/// <param name="columns">an array containing terminology type, terminology code and terminology date</param>
		/// <returns>success of insert into the pdr_fdb_prod_list table</returns>
		bool ProcessLine(IList<string> columns)
		{
			try
			{
				// Rows with fewer than two columns insert nothing but still return true.
				if (columns.Count > 1)
				{
					// Column 0 is the term type and column 1 the code; columns 2 to 4 are an
					// optional year, month and day.
					string termType = columns[0], termCode = columns[1];
					string year = columns.Count > 2 ? columns[2] : string.Empty;
					string month = columns.Count > 3 ? columns[3] : string.Empty;
					string day = columns.Count > 4 ? columns[4] : string.Empty;
					string pdrDate = GetNGDateFromYMD(year, month, day);

					using (var conn = OpenDBConnection())
					{
						var parameters = new List<SmartParam>() {
							new SmartParam("pId", Guid.NewGuid()),
							new SmartParam("pTermType", termType),
							new SmartParam("pTermCode", termCode),
							new SmartParam("pExTermType", termType),
							new SmartParam("pExTermCode", termCode),
							new SmartParam("pTermDate", pdrDate)
						};

						// The existence check skips a second row with the same code and type in
						// the same file, since the table was just truncated. The pEx parameters
						// repeat the same values because each parameter name is used only once in
						// the query.
						const string query = @"IF NOT EXISTS (SELECT 1 FROM pdr_fdb_prod_list WHERE term_code = pExTermCode AND term_type = pExTermType) 
                                INSERT INTO pdr_fdb_prod_list
                                (uniq_id, term_type, term_code, term_date, created_by, create_timestamp, modified_by, modify_timestamp)
                                VALUES
                                (pId, pTermType, pTermCode, pTermDate, 1, getDate(), 1, getDate())";
						conn.ExecuteNonQuery(query, parameters.ToArray());
					}
				}

				return true;
			}
			catch (Exception Ex)
			{
				// A failing row is logged and reported as false, which makes the run abort after
				// all lines are tried.
				PharmacyLog.CatchHandler(Ex, "HandleMessageProcessing()");
				ExceptionHandler.HandleException(Ex);
				return false;
			}
		}

		/// <summary>
		/// Builds a yyyyMMdd-style string. For example, year "2021", month "3" and day "" give
		/// "20210301". An empty year yields an empty string, and a month or day longer than two
		/// characters is kept whole.
		/// </summary>
		string GetNGDateFromYMD(string year, string month, string day)
		{
			string returnValue = string.Empty;
			if (year.Length > 0)
			{
				returnValue += year;
				if (month.Length > 0)
				{
					returnValue += month.PadLeft(2, '0');
				}
				else
				{
					returnValue += "01";
				}

				if (day.Length > 0)
				{
					returnValue += day.PadLeft(2, '0');
				}
				else
				{
					returnValue += "01";
				}
			}
			return returnValue;
		}
	}
}
