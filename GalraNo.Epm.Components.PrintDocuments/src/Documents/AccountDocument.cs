/*
 * Builds the account-level receipt. Preview and print both pass _accntreceipt,
 * _accntreceiptDetails and this object to AccountReceiptView.BindingFlowDocument, then pad the
 * resulting FlowDocument by 48 on every side. Export walks DocumentList instead and writes a
 * tagged, delimited text file. MaxPage follows DocumentList's count, and that count drives the
 * base class's page clamping and print batching. MISC must be set before any XPS document is
 * requested, and ExportFilePath must be set before exporting.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Windows.Documents;
using System.IO;
using System.Windows.Xps.Packaging;
using System.Windows.Controls;
using GalraNo.Epm.Components.PrintDocuments.Models;
using GalraNo.Epm.Components.PrintDocuments;
using GalraNo.Epm.Components.PrintDocuments.Documents;
using GalraNo.Epm.Components.PrintDocuments.View;

namespace GalraNo.Epm.Components.PrintDocuments.Documents
{
    public class AccountDocument : DocumentBase
    {
        #region ========== PUBLIC PROPERTIES ==========

        /// <summary>
        /// constant
        /// </summary>
        public string StatementType
        {
            get { return "ACCOUNT RECEIPT"; }
        }

        public override int DocumentTypeID
        {
            // Passed with SpecificTypeID to ActivePrinter.SetupDocumentForPrinter when the base
            // class loads printer preferences outside silent mode.
            get { return 20; }
        }

        internal override string SpecificTypeID
        {
            get { return "64FE3189-0EB7-41D8-9377-62AA08C0BEA8"; }
        }

        public override string DocumentName
        {
            get { return "Account Level Recipt"; }
        }

        /// <summary>
        /// data for the statement
        /// </summary>
        public List<AccountReceiptEntity> DocumentList { get; set; }
        /// <summary>
        /// The single receipt header that preview and print bind; DocumentList is read only by
        /// export and MaxPage.
        /// </summary>
        public AccountReceiptEntity _accntreceipt { get; set; }
        /// <summary>
        /// Detail rows bound together with _accntreceipt in both the preview and the print paths.
        /// </summary>
        public List<AccountReceiptDetailEntity> _accntreceiptDetails { get; set; }

        #endregion

        #region ========== CONSTRUCTORS ==========

        public AccountDocument()
        {
            // Pages are one-based here; the base class's ActiveXpsDocument subtracts one before it
            // asks for a preview.
            CurrentPage = 1;
        }

        internal override int MaxPage
        {
            // A null list counts as one page, so the base class still previews and prints a single
            // page; an empty list gives zero.
            get { return DocumentList?.Count ?? 1; }
        }

        #endregion

        #region ========== PUBLIC METHODS ==========

        internal override void GetXpsDocuments(int pageStart, int pageEnd)
        {
            // Checked up front because the base class's printing path logs through MISC.
            if (MISC == null) throw new Exception("MISC cannot be null.");
            // Emptied on each call because DoPrinting sends whatever this list holds after each
            // batch.
            _XpsDocuments.Clear();
            AccountReceiptView statementView = new AccountReceiptView();
            FlowDocument doc = statementView.BindingFlowDocument(_accntreceipt,_accntreceiptDetails, this);
            doc.PagePadding = new System.Windows.Thickness(48, 48, 48, 48);
            // Stored under page key 0 in GetXPS, so once that package exists, later calls get a
            // new XpsDocument over it instead of writing again.
            XpsDocument xpsDoc = GetXPS(doc, 0);
            _XpsDocuments.Add(xpsDoc);
        }
        
        public override FlowDocument GetPreviewDocument(int page)
        {
            // Preview cache keyed by page index; RefreshReusableProperties replaces it with an
            // empty one.
            if (FlowDocuments.ContainsKey(page))
            {
                return FlowDocuments[page];
            }

            AccountReceiptView statementView = new AccountReceiptView();
			FlowDocument doc = statementView.BindingFlowDocument(_accntreceipt, _accntreceiptDetails, this);
			doc.PagePadding = new System.Windows.Thickness(48, 48, 48, 48);
            // Add would throw on a duplicate key, which the ContainsKey check above rules out.
            FlowDocuments.Add(page, doc);
            return doc;
        }

        #endregion

        protected override void DoExporting()
        {
            // Without a path nothing is written and ProcessedCount keeps its value.
            if (string.IsNullOrEmpty(ExportFilePath)) return;
            // Deleting first means the append-mode writer at the end starts from an empty file.
            if (File.Exists(ExportFilePath)) File.Delete(ExportFilePath);
            int page = 1;
            ExportHelper helper = new ExportHelper(ExportTextQualifier, ExportDelimeter);
            // Column names are joined with "## "; every row string, including these, goes through
            // helper.AddDelimeterAndQualifier with the configured qualifier and delimiter.
            string releaseVersionString = "EPM Version## DB Info## Modify Timestamp## File Type## File SubType## Letter Name## Practice ID##  Practice Name## Generation## Stock ID## Parameters## User ID";
            string headerString = "Print Date## Guar Name## Guar Addr1## Guar Addr2## Guar CityStZip## Guar Country## Remit Name## Remit Addr1## Remit Addr2## Remit CityStZip";
            if (DisplayRemitPhone) headerString += "## Remit Phone";
            string detailString = "";
            // The column header is filled only when details are on, matching the detail rows
            // written below.
            if (DisplayDetailInformation)
                detailString = "Date of Transaction## Account/Patient Name## Encounter Number## Description## Payment On Account## Payment Applied";
            StringBuilder sbOutputFile = new StringBuilder(); //for the entire output file
            StringBuilder sbOutputRow = new StringBuilder(); //for each row in the file
            // Preamble: creation time and receipt count, then column-name lines tagged A1, H1 and
            // D1, which the per-receipt rows below reuse as their tags.
            sbOutputFile.Append("File Created="); sbOutputFile.AppendLine(DateTime.Now.ToString());
            sbOutputFile.Append("Number of pages="); sbOutputFile.AppendLine(DocumentList.Count.ToString());
            sbOutputFile.AppendLine("[BEGIN STATEMENT BATCH]");
            sbOutputFile.Append("A1\t"); sbOutputFile.AppendLine(helper.AddDelimeterAndQualifier(releaseVersionString));
            sbOutputFile.Append("H1\t"); sbOutputFile.AppendLine(helper.AddDelimeterAndQualifier(headerString));
            sbOutputFile.Append("D1\t"); sbOutputFile.AppendLine(helper.AddDelimeterAndQualifier(detailString));
            sbOutputFile.AppendLine("[BATCH 1]");
            // The batch's A1 line carries ExportFilter.
            sbOutputFile.Append("A1\t"); sbOutputFile.AppendLine(helper.AddDelimeterAndQualifier(ExportFilter));
            foreach (var stmt in DocumentList)
            {
                // Each receipt becomes a numbered section; page starts at 1, so the third receipt
                // is written as "[ACCOUNT LEVEL RECEIPT 3]".
                sbOutputFile.Append("[ACCOUNT LEVEL RECEIPT "); sbOutputFile.Append(page); sbOutputFile.AppendLine("]");
                sbOutputFile.Append("H1\t");
                // The field order must match headerString.
                sbOutputRow.Append(DateTime.Now.ToString("MM/dd/yyyy")); sbOutputRow.Append("## ");
                sbOutputRow.Append(stmt.ADFirstMiddleLastName); sbOutputRow.Append("## ");
                sbOutputRow.Append(stmt.ADAddress1); sbOutputRow.Append("## ");
                sbOutputRow.Append(stmt.ADAddress2); sbOutputRow.Append("## ");
                sbOutputRow.Append(stmt.ADPersonCityStateZip); sbOutputRow.Append("## ");
                sbOutputRow.Append(stmt.ADCountry); sbOutputRow.Append("## ");
                sbOutputRow.Append(stmt.RTPracticeName); sbOutputRow.Append("## ");
                sbOutputRow.Append(stmt.RTRemitAddress1); sbOutputRow.Append("## ");
                sbOutputRow.Append(stmt.RTRemitAddress2); sbOutputRow.Append("## ");
                sbOutputRow.Append(stmt.RTRemitCityStateZip);
                // The phone field and its separator are added only under DisplayRemitPhone, the
                // same condition that added the column name, giving ten fields without it and
                // eleven with it.
                sbOutputRow.Append(DisplayRemitPhone ? "## " + stmt.RTPhone : "");

                sbOutputFile.AppendLine(helper.AddDelimeterAndQualifier(sbOutputRow.ToString()));
                // Clear returns the same builder, so one buffer is reused for every header and
                // detail row.
                sbOutputRow = sbOutputRow.Clear(); //clear the row
                foreach (var detail in stmt.AccountReceiptDetails)
                {
                    // With details off no D1 lines are written, and the D1 column line above is an
                    // empty string.
                    if (DisplayDetailInformation)
                    {
                        sbOutputFile.Append("D1\t");
                        sbOutputRow.Append(detail.Date); sbOutputRow.Append("## ");
                        sbOutputRow.Append(detail.AcctPatientName); sbOutputRow.Append("## ");
                        sbOutputRow.Append(detail.EncounterNum); sbOutputRow.Append("## ");
                        sbOutputRow.Append(detail.Description); sbOutputRow.Append("## ");
                        sbOutputRow.Append(detail.PayOnAcct); sbOutputRow.Append("## ");
                        sbOutputRow.Append(detail.PayApplied);

                        sbOutputFile.AppendLine(helper.AddDelimeterAndQualifier(sbOutputRow.ToString()));
                    }
                    sbOutputRow = sbOutputRow.Clear();
                }
                sbOutputFile.AppendLine("[END OF PAGE]");
                page += 1;
            }
            sbOutputFile.AppendLine("[END BATCH]");
            sbOutputFile.AppendLine("[END STATEMENT BATCH]");
            using (StreamWriter sw = new StreamWriter(ExportFilePath, true)) { sw.Write(sbOutputFile.ToString()); }
            // Export assigns ProcessedCount the receipt count, while DoPrinting adds to it.
            ProcessedCount = DocumentList.Count();
        }

    }
}
