/*
 * Turns a list of Statement objects into two outputs: printable pages, one StatementView page per
 * statement, and a tagged, delimited text export. Card images arrive as System.Drawing images and
 * are converted to WPF BitmapImage once, on the first print or preview call. The export writes
 * file-level header lines, then a single batch. In that batch each statement gives an H1 address
 * line, one D1 line per detail line and an F1 balance line. Each row is first assembled as
 * ##-separated text and then turned into qualified, delimited columns by ExportHelper.
 * IsStatementExportArchive, DisplayRemitPhone and DisplayDetailInformation decide which columns
 * appear.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Documents;
using GalraNo.Epm.Components.PrintDocuments.Models;
using System.Windows.Xps.Packaging;
using System.Windows.Media.Imaging;
using System.Windows;
using GalraNo.Epm.Shared.ElectronicSignature;
using System.Text;
using GalraNo.Epm.Components.PrintDocuments.Documents;

namespace GalraNo.Epm.Components.PrintDocuments.Documents
{
    


    public class StatementDocument : DocumentBase
    {
        #region Fields
        /// <summary>
        /// Guards ProcessImages so the four images are converted once per instance.
        /// </summary>
        private bool _imagesLoaded;
        #endregion

        #region Images

        public Image AMEXImage { get; set; }
        public Image DiscoverImage { get; set; }
        public Image MasterCardImage { get; set; }
        public Image VisaImage { get; set; }

        public BitmapImage AMEXBitmapImage { get; set; }
        public BitmapImage DiscoverBitmapImage { get; set; }
        public BitmapImage MasterCardBitmapImage { get; set; }
        public BitmapImage VisaBitmapImage { get; set; }
        #endregion

        #region Constructor
        public StatementDocument()
        {
            CurrentPage = 1;
        }
        #endregion

        #region Methods

        /// <summary>
        /// Page numbers index DocumentList directly, including pageEnd. Printed pages use a 46-unit
        /// left and 50-unit top padding, unlike the preview's 48 on every side.
        /// </summary>
        internal override void GetXpsDocuments(int pageStart, int pageEnd)
        {
            if (MISC == null)
                throw new System.Exception("MISC cannot be null.");
            _XpsDocuments.Clear();

            // The view is given this document, so its BitmapImage properties are filled before any
            // page is bound.
            ProcessImages();

            for (int i = pageStart; i <= pageEnd; i++)
            {
                var _view = new StatementView();
                FlowDocument fd = _view.BindFlowDocument(DocumentList[i],this);
                fd.PagePadding = new System.Windows.Thickness(46, 50, 48, 48);
                XpsDocument x = GetXPS(fd, i) as XpsDocument;
                _XpsDocuments.Add(x);
            }
        }

        /// <summary>
        /// Images are processed before the cache lookup, so even a cached page triggers the
        /// one-time conversion. A cached page is returned exactly as first built.
        /// </summary>
        public override FlowDocument GetPreviewDocument(int page)
        {
            ProcessImages();

            if (FlowDocuments.ContainsKey(page)) //if page has already been processed returned out flow document
                return FlowDocuments[page];

            var _view = new StatementView();
            FlowDocument fd = _view.BindFlowDocument(DocumentList[page], this);
            fd.PagePadding = new System.Windows.Thickness(48, 48, 48, 48);
            FlowDocuments.Add(page, fd); //cache off the flow document for subsequent look ups.
            return fd;
        }

        /// <summary>
        /// The Image properties must be set before the first print or preview. Later changes to
        /// them are not converted again, because _imagesLoaded stays true.
        /// </summary>
        private void ProcessImages()
        {
            if (!_imagesLoaded)
            {
                AMEXBitmapImage = GalraNo.Epm.Components.PrintDocuments.Utilities.GetBitmapImage(AMEXImage);
                DiscoverBitmapImage = GalraNo.Epm.Components.PrintDocuments.Utilities.GetBitmapImage(DiscoverImage);
                MasterCardBitmapImage = GalraNo.Epm.Components.PrintDocuments.Utilities.GetBitmapImage(MasterCardImage);
                VisaBitmapImage = GalraNo.Epm.Components.PrintDocuments.Utilities.GetBitmapImage(VisaImage);
                _imagesLoaded = true;
            }
        }

        /// <summary>
        /// Any existing export file is deleted first because the file is later opened in append
        /// mode and would otherwise keep its earlier content.
        /// </summary>
        protected override void DoExporting()
        {
            if (string.IsNullOrEmpty(this.ExportFilePath)) return;
            if (System.IO.File.Exists(this.ExportFilePath)) System.IO.File.Delete(this.ExportFilePath);

            // _processedCount starts at 1 because it numbers the STATEMENT sections. The page
            // count line uses DocumentList.Count instead.
            int _processedCount = 1;
            var _exportHelper = new ExportHelper(ExportTextQualifier, ExportDelimeter);

            var A1ExportHeaderMetadata = "EPM Version## DB Info## Modify Timestamp## File Type## File SubType## Letter Name## Practice ID##  Practice Name## Generation## Stock ID## Parameters## User ID";
            var ExportStatementsMetadata = "Short Msg## Print Date## Pay This Amount## Account ID## Guar Zip## Guar Name## Guar Addr1## Guar Addr2## Guar CityStZip## Guar Country## Remit Zip## Remit Name## Remit Addr1## Remit Addr2## Remit CityStZip";

            // The extra H1 column must follow the same choice as the data rows below. Archive mode
            // adds Account Nbr and ignores DisplayRemitPhone; otherwise Remit Phone is added only
            // when DisplayRemitPhone is set.
            if (IsStatementExportArchive)
                ExportStatementsMetadata += "## Account Nbr";
            else if (DisplayRemitPhone)
                 ExportStatementsMetadata += "## Remit Phone";
            

            var F2Metadata = "Current## 30 Days## 60 Days## 90 Days## 120 Days## Total Acct Bal## Stmt Msg";
            var D2width40Metadata = "";
            // The D1 column set must match the number of values built for each detail line below:
            // 11 without detail information and 7 with it.
            if (!DisplayDetailInformation)
                D2width40Metadata = "Date of Service## Pat First Name## Doc First Name## CPT4## Description## Charge## Recpt from Ins## Recpt from Pat## Adjustment## Ins Bal## Pat Bal";
            else
                D2width40Metadata = "Date of Service## Description## Line Comment## Amount## Ins Bal## Pat Bal## Line Item Bal";

            var _fileStringBuilder = new StringBuilder();
            var _stringBuilder = new StringBuilder();

            // Only archive exports begin with an FD line holding the delimiter and the qualifier
            // separated by a pipe; for a comma and a double quote it reads FD=,|".
            if (this.IsStatementExportArchive)
            {
                _fileStringBuilder.Append("FD=" + this.ExportDelimeter + "|" + ExportTextQualifier);
                _fileStringBuilder.Append(System.Environment.NewLine);
            }

            _fileStringBuilder.Append("File created=");
            _fileStringBuilder.AppendLine(System.DateTime.Now.ToString("M/d/yyyy HH:mm:ss"));
            _fileStringBuilder.Append("Number of pages=");
            _fileStringBuilder.AppendLine(DocumentList.Count.ToString());
            _fileStringBuilder.AppendLine("[BEGIN STATEMENT BATCH]");

            //Build Export header(A1) which displays the filters used for the Export option
            _fileStringBuilder.Append("A1");
            _fileStringBuilder.Append("\t");
            _fileStringBuilder.AppendLine(_exportHelper.AddDelimeterAndQualifier(A1ExportHeaderMetadata));

            //Build H1, This section fetches the field names that we display in letters
            _fileStringBuilder.Append("H1");
            _fileStringBuilder.Append("\t");
            _fileStringBuilder.AppendLine(_exportHelper.AddDelimeterAndQualifier(ExportStatementsMetadata));

            //Build F2 section
            _fileStringBuilder.Append("F1");
            _fileStringBuilder.Append("\t");
            _fileStringBuilder.AppendLine(_exportHelper.AddDelimeterAndQualifier(F2Metadata));

            //Build D2W40 - Width of the section line where data appears
            _fileStringBuilder.Append("D1");
            _fileStringBuilder.Append("\t");
            _fileStringBuilder.AppendLine(_exportHelper.AddDelimeterAndQualifier(D2width40Metadata));

            //Start Data Printing
            _fileStringBuilder.AppendLine("[BATCH 1]");
            _fileStringBuilder.Append("A1");
            _fileStringBuilder.Append("\t");
            // ExportFilter is split on ## into columns like every other row.
            _fileStringBuilder.AppendLine(_exportHelper.AddDelimeterAndQualifier(this.ExportFilter));

            foreach (var _stmt in DocumentList)
            {
                _fileStringBuilder.Append("[STATEMENT ");
                _fileStringBuilder.Append(_processedCount);
                _fileStringBuilder.AppendLine("]");
                _fileStringBuilder.Append("H1");
                _fileStringBuilder.Append("\t");
                // Values are joined with "## " so AddDelimeterAndQualifier can split them and trim
                // the space. Free-text fields pass through RemoveBadDelimiters first, which
                // reduces any ## inside them before the row is split.
                _stringBuilder.Append(_stmt.DefStmtInfo);
                _stringBuilder.Append("## ");
                // The print date is the export time in MM/dd/yy form, not a value from the
                // statement. The file header line uses M/d/yyyy with a time.
                _stringBuilder.Append(System.DateTime.Now.ToString("MM/dd/yy"));
                _stringBuilder.Append("## ");
                _stringBuilder.Append(Utilities.FormatMoney(_stmt.PayAmount));
                _stringBuilder.Append("## ");
                // With PrependPracticeID set, the account number is zero-padded to 12 characters
                // behind the practice ID.
                _stringBuilder.Append(_exportHelper.RemoveBadDelimiters(AccountNumberCheckPrependPracticeId(_stmt.AccountNumber, _stmt.PracticeID)));
                _stringBuilder.Append("## ");
                _stringBuilder.Append(_exportHelper.RemoveBadDelimiters(_stmt.PerZip));
                _stringBuilder.Append("## ");
                _stringBuilder.Append(_exportHelper.RemoveBadDelimiters(_stmt.PerFullName));
                _stringBuilder.Append("## ");
                _stringBuilder.Append(_exportHelper.RemoveBadDelimiters(_stmt.PerAddress1));
                _stringBuilder.Append("## ");
                _stringBuilder.Append(_exportHelper.RemoveBadDelimiters(_stmt.PerAddress2));
                _stringBuilder.Append("## ");
                _stringBuilder.Append(_exportHelper.RemoveBadDelimiters(_stmt.PerCityStateZip));
                _stringBuilder.Append("## ");
                _stringBuilder.Append(_exportHelper.RemoveBadDelimiters(_stmt.PerCountryID));
                _stringBuilder.Append("## ");
                _stringBuilder.Append(_exportHelper.RemoveBadDelimiters(_stmt.PracticeZip));
                _stringBuilder.Append("## ");
                _stringBuilder.Append(_exportHelper.RemoveBadDelimiters(_stmt.PrintForSource));
                _stringBuilder.Append("## ");
                _stringBuilder.Append(_exportHelper.RemoveBadDelimiters(_stmt.PrintForAddressLine_1));
                _stringBuilder.Append("## ");
                _stringBuilder.Append(_exportHelper.RemoveBadDelimiters(_stmt.PrintForAddressLine_2));
                _stringBuilder.Append("## ");
                _stringBuilder.Append(_exportHelper.RemoveBadDelimiters(_stmt.PrintForCityStateZip));

                if (IsStatementExportArchive)
                {
                    _stringBuilder.Append("## ");
                    _stringBuilder.Append(_stmt.AccountID);

                }
                else
                {
                    // Without remit phone nothing is appended, so the row ends at the remit city
                    // line, matching the shorter H1 header.
                    _stringBuilder.Append(DisplayRemitPhone ? "## " + _exportHelper.FormatPhoneNumber(_stmt.PrintForPhone) : "");
                }
                _fileStringBuilder.AppendLine(_exportHelper.AddDelimeterAndQualifier(_stringBuilder.ToString()));
                // Clear returns the same builder, so the buffer is reused across rows. Without
                // clearing, each row would start with the previous row's values.
                _stringBuilder = _stringBuilder.Clear();

                var _stmtLines = _stmt.StatementDetails;
                foreach (var _line in _stmtLines)
                {
                    _fileStringBuilder.Append("D1");
                    _fileStringBuilder.Append("\t");

                    //Remove Fixed Delimiter Character.
                    if(_line.Description != null)
                        _line.Description = _exportHelper.RemoveBadDelimiters(_line.Description);

                    if (DisplayDetailInformation)
                    {
                        //Put the Date, Line Comment or Timely filing limit, Charge/Payment amounts, Dollar amount of balances in these fields
                        _stringBuilder.Append(Utilities.FormatDate(_line.Date));
                        // The two separators move the text between columns. An ordinary line gives
                        // date, description, an empty Line Comment, then the amounts. A total line
                        // gives date, an empty Description, the text under Line Comment, then the
                        // amounts. Both give seven columns.
                        _stringBuilder.Append(_line.IsTotalLine ? "## ##" : "## ");
                        _stringBuilder.Append(_line.Description);
                        _stringBuilder.Append(!_line.IsTotalLine ? "## ##" : "## ");
                        _stringBuilder.Append(Utilities.FormatMoney(_line.Amount));
                        _stringBuilder.Append("## ");
                        _stringBuilder.Append(Utilities.FormatMoney(_line.InsuranceBalance));
                        _stringBuilder.Append("## ");
                        _stringBuilder.Append(Utilities.FormatMoney(_line.PatientBalance));
                        _stringBuilder.Append("## ");
                        _stringBuilder.Append(Utilities.FormatMoney(_line.Balance));
                        _fileStringBuilder.AppendLine(_exportHelper.AddDelimeterAndQualifier(_stringBuilder.ToString()));
                    }
                    else
                    {
                        // Eleven values follow the order of the summary D1 header, with charges,
                        // insurance payments, patient payments and adjustments each formatted as
                        // money.
                        _stringBuilder.Append(Utilities.FormatDate(_line.Date));
                        _stringBuilder.Append("## ");
                        _stringBuilder.Append(_line.PatientFirstName);
                        _stringBuilder.Append("## ");
                        _stringBuilder.Append(_line.ProviderLastname);
                        _stringBuilder.Append("## ");
                        _stringBuilder.Append(_line.CPT4);
                        _stringBuilder.Append("## ");
                        _stringBuilder.Append(_line.Description);

                        _stringBuilder.Append("## ");
                        _stringBuilder.Append(Utilities.FormatMoney(_line.Amount)); //Charges
                        _stringBuilder.Append("## ");
                        _stringBuilder.Append(Utilities.FormatMoney(_line.InsurancePay)); //Ins Payments
                        _stringBuilder.Append("## ");
                        _stringBuilder.Append(Utilities.FormatMoney(_line.SelfPay)); //Pat Payments
                        _stringBuilder.Append("## ");
                        _stringBuilder.Append(Utilities.FormatMoney(_line.AdjRef)); //Adjustments/Refunds
                        _stringBuilder.Append("## ");
                        _stringBuilder.Append(Utilities.FormatMoney(_line.InsuranceBalance)); //Ins Balance
                        _stringBuilder.Append("## ");
                        _stringBuilder.Append(Utilities.FormatMoney(_line.PatientBalance)); //Pat Balance
                        _fileStringBuilder.AppendLine(_exportHelper.AddDelimeterAndQualifier(_stringBuilder.ToString()));
                    }

                    _stringBuilder = _stringBuilder.Clear();
                }

                // The F1 row carries the five balance buckets, the total balance and the statement
                // message, in the order of the F1 header line.
                _fileStringBuilder.Append("F1");
                _fileStringBuilder.Append("\t");
                _stringBuilder.Append(Utilities.FormatMoney(_stmt.CurrentBalance));
                _stringBuilder.Append("## ");
                _stringBuilder.Append(Utilities.FormatMoney(_stmt.Days30Balance));
                _stringBuilder.Append("## ");
                _stringBuilder.Append(Utilities.FormatMoney(_stmt.Days60Balance));
                _stringBuilder.Append("## ");
                _stringBuilder.Append(Utilities.FormatMoney(_stmt.Days90Balance));
                _stringBuilder.Append("## ");
                _stringBuilder.Append(Utilities.FormatMoney(_stmt.Days120Balance));
                _stringBuilder.Append("## ");
                _stringBuilder.Append(Utilities.FormatMoney(_stmt.TotalBalance));
                _stringBuilder.Append("## ");
                // StatementMessage goes through RemoveBadDelimiters and fills the last column, Stmt Msg.
                _stringBuilder.Append(_exportHelper.RemoveBadDelimiters(_stmt.StatementMessage));
                _fileStringBuilder.AppendLine(_exportHelper.AddDelimeterAndQualifier(_stringBuilder.ToString()));
                _stringBuilder = _stringBuilder.Clear();

                // Each statement closes with [END OF PAGE]. The batch and the statement batch
                // close only after all statements.
                _fileStringBuilder.AppendLine("[END OF PAGE]");
                _processedCount++;
            }

            _fileStringBuilder.AppendLine("[END BATCH]");
            _fileStringBuilder.AppendLine("[END STATEMENT BATCH]");

            // The file is opened with append set to true, but the earlier delete means it holds
            // only this export.
            using (StreamWriter outfile = new System.IO.StreamWriter(this.ExportFilePath, true))
            {
                outfile.Write(_fileStringBuilder.ToString());
            }
        }
        #endregion

        #region Properties



        #endregion
        public bool PrependPracticeID { get; set; }
        public string StatementType { get { return "STATEMENT"; } }
        public override int DocumentTypeID { get { return (int)GalraNo.Epm.Components.PrintDocuments.DocumentType.Statement; } }
        internal override string SpecificTypeID { get { return "64FE3189-0EB7-41D8-9377-62AA08C0BEA8"; } }
        public override string DocumentName
        {
            get
            {
                return "Statements";
            }
        }
        public List<Statement> DocumentList
        {
            get;
            set;
        }
        /// <summary>
        /// Switches the export to archive form: an FD line first, and an Account Nbr column holding
        /// AccountID in place of the optional remit phone.
        /// </summary>
        public bool IsStatementExportArchive { get; set; }

        internal override int MaxPage
        {
            get
            {
                // One page is reported even when DocumentList is not set.
                if (this.DocumentList != null)
                    return DocumentList.Count;
                else
                    return 1;
            }
        }

        #region Private Functions
        /// <summary>
        /// When PrependPracticeID is true, the account number is left-padded with zeros and cut to
        /// its last 12 characters, then the practice ID is put in front. For example, account 123
        /// with practice 7 gives 7000000000123. Longer account numbers lose their leading
        /// characters, and a null account becomes twelve zeros. With the flag off, the input is
        /// returned unchanged.
        /// </summary>
        private string AccountNumberCheckPrependPracticeId(string pAcctId, string pPracId)
        {
            try
            {
                if (PrependPracticeID == true)
                {
                    string _sTemp = "";
                    _sTemp = "000000000000" + pAcctId;
                    pAcctId = pPracId + _sTemp.Substring(_sTemp.Length - 12);
                }
            }
            catch (Exception)
            {
            }
            return pAcctId;

        }
        #endregion
    }
}
