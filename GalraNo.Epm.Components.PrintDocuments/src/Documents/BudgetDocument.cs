/*
 * Produces budget statements, one for each BudgetStatement in DocumentList. Before any view is
 * bound, in both preview and print, ProcessImages converts the four card-logo Image properties
 * into BitmapImage properties once per instance. Each page then binds one statement through
 * BudgetStatementView with 48 padding, and print output passes through the base class's GetXPS
 * cache by page index. Export writes a tagged text file with an H1 header row, D1 detail rows and
 * an F1 aging footer row per statement; the detail columns switch with DisplayDetailInformation.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Windows.Documents;
using System.IO;
using System.Windows.Xps.Packaging;
using System.Drawing;
using System.Windows.Media.Imaging;
using GalraNo.Epm.Components.PrintDocuments.Models;
using GalraNo.Epm.Components.PrintDocuments.Documents;
using GalraNo.Epm.Components.PrintDocuments.View;
using System.Printing;

namespace GalraNo.Epm.Components.PrintDocuments.Documents
{
	public class BudgetDocument : DocumentBase
	{
		/// <summary>
		/// Set after the first conversion so later preview and print calls skip it; nothing resets
		/// it, so images assigned afterwards are not converted again.
		/// </summary>
		private bool _imagesProcessed;

		public BudgetDocument()
		{
			DocumentTag = "BUDGET_STATEMENTS";
			CurrentPage = 1;
		}

		#region ========== PUBLIC METHODS ==========

		internal override void GetXpsDocuments(int pageStart, int pageEnd)
		{
			if (MISC == null) throw new Exception("MISC cannot be null.");
			_XpsDocuments.Clear();
			// Converted before the loop so every bound page sees the bitmap properties already
			// filled.
			ProcessImages();
			// Inclusive zero-based range; a batch of 100 to 199 binds DocumentList[100] through
			// DocumentList[199].
			for (int i = pageStart; i <= pageEnd; i++)
			{
				BudgetStatementView statementView = new BudgetStatementView();
				FlowDocument doc = statementView.BindFlowDocument(this.DocumentList[i], this);
				doc.PagePadding = new System.Windows.Thickness(48, 48, 48, 48);
				XpsDocument xpsDoc = this.GetXPS(doc, i);
				_XpsDocuments.Add(xpsDoc);
			}
		}

		public override FlowDocument GetPreviewDocument(int page)
		{
			// Runs before the cache check, but does its work only once per instance because of
			// _imagesProcessed.
			this.ProcessImages();
			if (FlowDocuments.ContainsKey(page))
			{
				return FlowDocuments[page];
			}

			BudgetStatementView statementView = new BudgetStatementView();
			FlowDocument doc = statementView.BindFlowDocument(this.DocumentList[page], this);
			doc.PagePadding = new System.Windows.Thickness(48, 48, 48, 48);
			FlowDocuments.Add(page, doc);

			return doc;
		}

		#endregion

		#region ========== PRIVATE METHODS/PROPERTIES ==========

		/// <summary>
		/// Converts each Image property with Utilities.GetBitmapImage into its matching BitmapImage
		/// property.
		/// </summary>
		private void ProcessImages()
		{
			if (!_imagesProcessed)
			{
				this.AMEXBitmapImage = Utilities.GetBitmapImage(this.AMEXImage);
				this.DiscoverBitmapImage = Utilities.GetBitmapImage(this.DiscoverImage);
				this.MasterCardBitmapImage = Utilities.GetBitmapImage(this.MasterCardImage);
				this.VisaBitmapImage = Utilities.GetBitmapImage(this.VisaImage);

				_imagesProcessed = true;
			}
		}

		#endregion

		protected override void DoExporting()
		{
			if (string.IsNullOrEmpty(ExportFilePath)) return;
			// Deleting first means the append-mode writer at the end starts from an empty file.
			if (File.Exists(ExportFilePath)) File.Delete(ExportFilePath);
			int page = 1;
			ExportHelper helper = new ExportHelper(ExportTextQualifier, ExportDelimeter);
			string releaseVersionString = "EPM Version## DB Info## Modify Timestamp## File Type## File SubType## Letter Name## Practice ID##  Practice Name## Generation## Stock ID## Parameters## User ID";
			// Fifteen header columns; Remit Phone is added only under DisplayRemitPhone, matching
			// the optional field in each H1 row.
			string headerString = "Short Msg## Print Date## Pay This Amount## Account ID## Guar Zip## Guar Name## Guar Addr1## Guar Addr2## Guar CityStZip## Guar Country## Remit Zip## Remit Name## Remit Addr1## Remit Addr2## Remit CityStZip";
			if (DisplayRemitPhone) headerString += "## Remit Phone";
			// Aging footer columns, matched by the F1 row written at the end of each statement.
			string footerString = "Current## 30 Days## 60 Days## 90 Days## 120 Days## Total Acct Bal## Stmt Msg";
			string detailString = "";
			// The detail column set follows DisplayDetailInformation: true gives the seven-column
			// layout and false the eleven-column one, matching the two branches in the detail
			// loop.
			if (!DisplayDetailInformation)
				detailString = "Date of Service## Pat First Name## Doc First Name## CPT4## Description## Charge## Recpt from Ins## Recpt from Pat## Adjustment## Ins Bal## Pat Bal";
			else
				detailString = "Date of Service## Description## Line Comment## Amount## Ins Bal## Pat Bal## Line Item Bal";
			StringBuilder sbOutputFile = new StringBuilder(); //for the entire output file
			StringBuilder sbOutputRow = new StringBuilder(); //for each row in the file
			// Preamble lines, then the A1, H1, F1 and D1 column definitions; the per-statement
			// rows reuse these tags.
			sbOutputFile.Append("File created="); sbOutputFile.AppendLine(DateTime.Now.ToString());
			sbOutputFile.Append("Number of pages="); sbOutputFile.AppendLine(this.DocumentList.Count.ToString());
			sbOutputFile.AppendLine("[BEGIN STATEMENT BATCH]");
			sbOutputFile.Append("A1\t"); sbOutputFile.AppendLine(helper.AddDelimeterAndQualifier(releaseVersionString));
			sbOutputFile.Append("H1\t"); sbOutputFile.AppendLine(helper.AddDelimeterAndQualifier(headerString));
			sbOutputFile.Append("F1\t"); sbOutputFile.AppendLine(helper.AddDelimeterAndQualifier(footerString));
			sbOutputFile.Append("D1\t"); sbOutputFile.AppendLine(helper.AddDelimeterAndQualifier(detailString));
			sbOutputFile.AppendLine("[BATCH 1]");
			sbOutputFile.Append("A1\t"); sbOutputFile.AppendLine(helper.AddDelimeterAndQualifier(this.ExportFilter));
			foreach (var stmt in this.DocumentList)
			{
				// Sections are numbered from 1 in list order.
				sbOutputFile.Append("[STATEMENT "); sbOutputFile.Append(page); sbOutputFile.AppendLine("]");
				sbOutputFile.Append("H1\t");
				sbOutputRow.Append(stmt.DefStmtInfo); sbOutputRow.Append("## ");
				// Print date with a two-digit year, unlike the four-digit year in the account
				// receipt export.
				sbOutputRow.Append(System.DateTime.Now.ToString("MM/dd/yy")); sbOutputRow.Append("## ");
				sbOutputRow.Append(Utilities.FormatMoney(stmt.BudgetPayAmount)); sbOutputRow.Append("## ");
				sbOutputRow.Append(stmt.AccountNumber); sbOutputRow.Append("## ");
				sbOutputRow.Append(stmt.PersonZip); sbOutputRow.Append("## ");
				sbOutputRow.Append(stmt.FirstMiddleLastName); sbOutputRow.Append("## ");
				sbOutputRow.Append(stmt.Address1); sbOutputRow.Append("## ");
				sbOutputRow.Append(stmt.Address2); sbOutputRow.Append("## ");
				sbOutputRow.Append(stmt.PersonCityStateZip); sbOutputRow.Append("## ");
				sbOutputRow.Append(stmt.CountryID); sbOutputRow.Append("## ");
				sbOutputRow.Append(stmt.PracticeZip); sbOutputRow.Append("## ");
				sbOutputRow.Append(stmt.PracticeName); sbOutputRow.Append("## ");
				sbOutputRow.Append(stmt.RemitAddress1); sbOutputRow.Append("## ");
				sbOutputRow.Append(stmt.RemitAddress2); sbOutputRow.Append("## ");
				sbOutputRow.Append(stmt.RemitCityStateZip);
				// The phone passes through Utilities.FormatPhone; the field and its separator
				// appear only under DisplayRemitPhone, so rows have fifteen fields without it and
				// sixteen with it.
				sbOutputRow.Append(DisplayRemitPhone ? "## " + Utilities.FormatPhone(stmt.Phone) : "");
				sbOutputFile.AppendLine(helper.AddDelimeterAndQualifier(sbOutputRow.ToString()));
				sbOutputRow = sbOutputRow.Clear();
				foreach (var detail in stmt.BudgetDetails)
				{
					// Every detail gets a D1 line in either layout.
					sbOutputFile.Append("D1\t");
					if (DisplayDetailInformation)
					{
						// Detailed layout: seven fields, with money values passed through
						// Utilities.FormatMoney, in the seven-column D1 order.
						sbOutputRow.Append(Utilities.FormatDate(detail.Date)); sbOutputRow.Append("## ");
						sbOutputRow.Append(detail.Description); sbOutputRow.Append("## ");
						sbOutputRow.Append(detail.LineComment); sbOutputRow.Append("## ");
						sbOutputRow.Append(Utilities.FormatMoney(detail.Amount)); sbOutputRow.Append("## ");
						sbOutputRow.Append(Utilities.FormatMoney(detail.InsuranceBalance)); sbOutputRow.Append("## ");
						sbOutputRow.Append(Utilities.FormatMoney(detail.PatientBalance)); sbOutputRow.Append("## ");
						sbOutputRow.Append(Utilities.FormatMoney(detail.Balance));
						sbOutputFile.AppendLine(helper.AddDelimeterAndQualifier(sbOutputRow.ToString()));
					}
					else
					{
						// Summary layout: eleven fields in the eleven-column D1 order, with
						// amounts appended as their raw values rather than through FormatMoney.
						sbOutputRow.Append(Utilities.FormatDate(detail.Date)); sbOutputRow.Append("## ");
						sbOutputRow.Append(detail.PatientFirstName); sbOutputRow.Append("## ");
						sbOutputRow.Append(detail.ProviderLastname); sbOutputRow.Append("## ");
						sbOutputRow.Append(detail.CPT4); sbOutputRow.Append("## ");
						sbOutputRow.Append(detail.Description); sbOutputRow.Append("## ");
						sbOutputRow.Append(detail.Amount); sbOutputRow.Append("## ");
						sbOutputRow.Append(detail.InsurancePay); sbOutputRow.Append("## ");
						sbOutputRow.Append(detail.SelfPay); sbOutputRow.Append("## ");
						sbOutputRow.Append(detail.AdjRef); sbOutputRow.Append("## ");
						sbOutputRow.Append(detail.InsuranceBalance); sbOutputRow.Append("## ");
						sbOutputRow.Append(detail.PatientBalance);
						sbOutputFile.AppendLine(helper.AddDelimeterAndQualifier(sbOutputRow.ToString()));
					}
					sbOutputRow = sbOutputRow.Clear();
				}
				// Footer row in F1 column order: five aging buckets, the total balance and the
				// statement message, with money formatted.
				sbOutputFile.Append("F1\t");
				sbOutputRow.Append(Utilities.FormatMoney(stmt.CurrentBalance)); sbOutputRow.Append("## ");
				sbOutputRow.Append(Utilities.FormatMoney(stmt.Days30Balance)); sbOutputRow.Append("## ");
				sbOutputRow.Append(Utilities.FormatMoney(stmt.Days60Balance)); sbOutputRow.Append("## ");
				sbOutputRow.Append(Utilities.FormatMoney(stmt.Days90Balance)); sbOutputRow.Append("## ");
				sbOutputRow.Append(Utilities.FormatMoney(stmt.Days120Balance)); sbOutputRow.Append("## ");
				sbOutputRow.Append(Utilities.FormatMoney(stmt.TotalBalance)); sbOutputRow.Append("## ");
				sbOutputRow.Append(stmt.StatementMessage);
				sbOutputFile.AppendLine(helper.AddDelimeterAndQualifier(sbOutputRow.ToString()));
				sbOutputRow = sbOutputRow.Clear();
				sbOutputFile.AppendLine("[END OF PAGE]");
				page += 1;
			}
			sbOutputFile.AppendLine("[END BATCH]");
			sbOutputFile.AppendLine("[END STATEMENT BATCH]");
			using (StreamWriter sw = new StreamWriter(ExportFilePath, true)) { sw.Write(sbOutputFile.ToString()); }
			// Export assigns ProcessedCount the statement count, while DoPrinting adds to it.
			ProcessedCount = this.DocumentList.Count();
		}

		#region ========== PUBLIC PROPERTIES ==========

		public Image AMEXImage { get; set; }
		public Image DiscoverImage { get; set; }
		public Image MasterCardImage { get; set; }
		public Image VisaImage { get; set; }

		public BitmapImage AMEXBitmapImage { get; set; }
		public BitmapImage DiscoverBitmapImage { get; set; }
		public BitmapImage MasterCardBitmapImage { get; set; }
		public BitmapImage VisaBitmapImage { get; set; }
		public bool PrependPracticeID { get; set; }

		/// <summary>
		/// constant
		/// </summary>
		public string StatementType
		{
			get { return "BUDGET STATEMENT"; }
		}

		public override int DocumentTypeID
		{
			// Passed with SpecificTypeID to printer setup when preferences load outside silent
			// mode.
			get { return 4; }
		}

		internal override string SpecificTypeID
		{
			get { return "64FE3189-0EB7-41D8-9377-62AA08C0BEA8"; }
		}

		public override string DocumentName
		{
			get { return "Budget Statements"; }
		}

		/// <summary>
		/// data for the statement
		/// </summary>
		public List<BudgetStatement> DocumentList { get; set; }

		#endregion

		#region Override Properties
		internal override int MaxPage
		{
			get {
				// A null list counts as one page; an empty list gives zero.
				return (DocumentList != null) ? DocumentList.Count : 1; 
			}
		}
		#endregion
	}
}
