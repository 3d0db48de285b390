/*
 * Produces letters, one page per LetterDetail in DetailDocument, in two forms: LettersView flow
 * documents for preview and XPS printing, or a delimited text export. Credit-card images are
 * loaded at most once, and only when both the letter header and credit-card display are switched
 * on. The export groups letters into batches by form and converts each RTF body to plain text.
 * Summary lines that can only be known after every letter has been seen are written ahead of the
 * batches. Page numbers are used directly as indices into DetailDocument.
 */
using GalraNo.Epm.Components.PrintDocuments.Models;
using GalraNo.Shared.Letters;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Documents;
using GalraNo.Epm.Shared.ElectronicSignature;
using System.Windows.Xps.Packaging;
using System.Windows.Forms;
using System.Text;
using System.Windows.Media.Imaging;
using System.Linq.Expressions;

namespace GalraNo.Epm.Components.PrintDocuments.Documents
{
    public class LetterDocument : DocumentBase
    {
        #region Internals

        internal BitmapImage AMEXBitmapImage { get; set; }
        internal BitmapImage DiscoverBitmapImage { get; set; }
        internal BitmapImage MasterCardBitmapImage { get; set; }
        internal BitmapImage VisaBitmapImage { get; set; }
        #endregion

        #region Fields

        private string _DocumentName = "";
        private bool _imageBuilt;

        #endregion

        #region Constructor
        public LetterDocument()
        {
            CurrentPage = 1;
        }

        /// <summary>
        /// Fills the four card images from the icon list, keyed by card name. _imageBuilt is set
        /// even when the list is null, so a missing list is not looked up again on later pages.
        /// </summary>
        void _GetCreditCardImages()
        {
            ImageHealper _ic = new ImageHealper("CREDITCARDINFO");
            var _creditCardImages = _ic.DemandIconList;
            if (_creditCardImages != null)
            {
                AMEXBitmapImage = _creditCardImages["AMEX"];
                DiscoverBitmapImage = _creditCardImages["DISCOVER"];
                MasterCardBitmapImage = _creditCardImages["MASTERCARD"];
                VisaBitmapImage = _creditCardImages["VISA"];
            }

            _creditCardImages = null;
            _ic = null;
            _imageBuilt = true;
        }
        #endregion

        #region Methods

        /// <summary>
        /// Builds pages pageStart through pageEnd inclusive; for example, 0 and 2 produce three XPS
        /// documents, from DetailDocument[0], [1] and [2].
        /// </summary>
        internal override void GetXpsDocuments(int pageStart, int pageEnd)
        {
            if (MISC == null)
                throw new System.Exception("MISC cannot be null.");
            _XpsDocuments.Clear();

            // only build the Images from the Get_Sys XML doc once
            if (ShowLetterHeader && DisplayCreditCardInfo && !_imageBuilt) { 
                _GetCreditCardImages(); 
            }
            for (int _PageNumber = pageStart; _PageNumber <= pageEnd; _PageNumber++)
            {
                var view = new LettersView();
                view.DefaultHeaderMessage = this.DefaultHeaderMessage;

                // A letter shows its header only when both this document and the letter's body
                // allow it. When the document-level flag is off, the view keeps its own setting.
                if (ShowLetterHeader)
                    view.ShowLetterHeader = this.DetailDocument[_PageNumber].LetterBody.ShowLetterHeader;
                               
                FlowDocument fd = view.BindFlowDocument(this, DetailDocument[_PageNumber]);
                XpsDocument x = GetXPS(fd, _PageNumber);
                _XpsDocuments.Add(x);
            }
        }

        /// <summary>
        /// A cached page is returned at once, before images are checked, so the first build of a
        /// page decides its content until the cache is cleared.
        /// </summary>
        public override FlowDocument GetPreviewDocument(int page)
        {
            if (FlowDocuments.ContainsKey(page)) //if page has already been processed returned out flow document
                return FlowDocuments[page];

            // only build the Images from the Get_Sys XML doc once
            if (ShowLetterHeader && DisplayCreditCardInfo && !_imageBuilt)
                _GetCreditCardImages();

            var _detail = DetailDocument[page];

            var view = new LettersView();
            // The header needs both flags here as when printing, but this path forces it to false
            // otherwise.
            view.ShowLetterHeader = (this.ShowLetterHeader ? _detail.LetterBody.ShowLetterHeader : false);
            
            FlowDocument fd = view.BindFlowDocument(this, _detail);


            FlowDocuments.Add(page, fd); //cache off the flow document for subsequent look ups.
            return fd;
        }

        /// <summary>
        /// Writes nothing when ExportFilePath is empty; otherwise the file is overwritten. Letters
        /// are matched to ExportA1Headers keys by lower-cased FormID, so only lower-case keys can
        /// match. Letters whose form has no key are left out of both the file and the count.
        /// </summary>
        protected override void DoExporting()
        {
            if (string.IsNullOrEmpty(this.ExportFilePath)) return;

            int _processedCount = 0;
            // count numbers statements within a batch and restarts at 1 for each form;
            // _letterCount numbers batches and advances only for forms that had letters.
            int count = 1;
            int _letterCount = 1;
            string _h1Text = string.Empty;
            var _rtf = new RichTextBox();
            var _exportHelper = new ExportHelper(ExportTextQualifier, ExportDelimeter);
            
            var _a1ExportMandatory = "EPM Version## DB Info## Modify Timestamp## File Type## File SubType## Letter Name## Practice ID## Practice Name## Filter## Stock ID## User ID";
            var _stringBuilder = new StringBuilder();
            // Batches are collected in a separate builder because the page count and the main H1
            // line are known only after the loop, yet must be written before the batches.
            var _batchStringBuilder = new StringBuilder();

            foreach (var _exportHeader in this.ExportA1Headers)
            {
                count = 1;
                var _docs = DetailDocument.Select(x => x.LetterBody).Where(w => w.FormID.ToLower() == _exportHeader.Key).ToList();
                if (_docs.Count > 0)
                {
                    _batchStringBuilder.Append("[BATCH ");
                    _batchStringBuilder.Append(_letterCount);
                    _batchStringBuilder.AppendLine("]");
                    _batchStringBuilder.Append("A1\t");
                    _batchStringBuilder.AppendLine(_exportHelper.AddDelimeterAndQualifier(_exportHeader.Value));
                    foreach (var _doc in _docs)
                    {
                        _processedCount++;
                        _batchStringBuilder.Append("[STATEMENT ");
                        _batchStringBuilder.Append(count);
                        _batchStringBuilder.AppendLine("]");

                        //build Header, present only if ExportHeader rows exists in result set.
                        if (_doc.ExportHeader != null && _doc.ExportHeader.Count() > 0)
                        {
                            _batchStringBuilder.Append("H1\t");
                            _batchStringBuilder.Append(ExportTextQualifier);
                            // BuildLetterHeader ends each tag with a line break, so this H1 value
                            // spans several physical lines inside one pair of qualifiers.
                            _batchStringBuilder.Append(BuildLetterHeader(_doc.ExportHeader));
                            _batchStringBuilder.AppendLine(ExportTextQualifier);
                        }

                        //Get the first recorded occurance of the ExportHeader to build the main export Header
                        if (_h1Text.Length == 0 && _doc.ExportHeader != null && _doc.ExportHeader.Count() > 0)
                        {
                            // Only the first letter with header rows sets the main H1. Its tags
                            // are joined with ## so AddDelimeterAndQualifier turns each one into a
                            // qualified column.
                            _h1Text = _exportHelper.AddDelimeterAndQualifier(BuildMainH1FromFirstLetter(_doc.ExportHeader));
                        }

                        //Build the detail section
                        _batchStringBuilder.Append("D1\t");
                        _batchStringBuilder.Append(ExportTextQualifier);
                        // The RichTextBox serves only to turn the RTF body into plain text. It is
                        // reset after each letter so no text carries into the next one.
                        _rtf.Rtf = _doc.LetterBody;
                        _batchStringBuilder.Append(_rtf.Text);
                        _batchStringBuilder.AppendLine(ExportTextQualifier);
                        _batchStringBuilder.AppendLine("[END OF PAGE]");
                        _rtf.Rtf = "";
                        _rtf.Text = "";
                        count++;
                    }
                    _batchStringBuilder.AppendLine("[END BATCH]");
                    _letterCount++;
                }
            }
            // For example, two letters of one form give Number of pages=2, then the A1, optional
            // H1 and D1 header lines, then [BATCH 1] holding [STATEMENT 1] and [STATEMENT 2].
            _stringBuilder.Append("File created=");
            _stringBuilder.AppendLine(System.DateTime.Now.ToString("MM/dd/yyyy HH:mm:ss"));
            _stringBuilder.Append("Number of pages=");
            _stringBuilder.AppendLine(_processedCount.ToString());
            _stringBuilder.AppendLine("[BEGIN STATEMENT BATCH]");

            //Build Export header(A1) which displays the filters used for the Export option
            _stringBuilder.Append("A1\t");
            _stringBuilder.AppendLine(_exportHelper.AddDelimeterAndQualifier(_a1ExportMandatory));

            //write main export H1 header with mapped column names.
            if(_h1Text.Length > 0)
            {
                _stringBuilder.Append("H1\t");
                _stringBuilder.AppendLine(_h1Text);
            }

            //Build final export header footer
            _stringBuilder.Append("D1\t");
            _stringBuilder.Append(ExportTextQualifier);
            _stringBuilder.Append("Letter Body");
            _stringBuilder.AppendLine(ExportTextQualifier);

            _stringBuilder.Append(_batchStringBuilder.ToString());
            _stringBuilder.AppendLine("[END STATEMENT BATCH]");

            using (var outfile = new System.IO.StreamWriter(this.ExportFilePath))
            {
                outfile.Write(_stringBuilder.ToString());
            }

            // ProcessedCount is set only after the file is written, so an exception while writing
            // leaves it at its earlier value.
            this.ProcessedCount = _processedCount;
        }

        /// <summary>
        /// Each row becomes [HeaderFieldTag]ColumnToken followed by a space and a newline; rows
        /// with tag A and token B, then tag C and token D, give [A]B, newline, [C]D, newline.
        /// </summary>
        private string BuildLetterHeader(List<DataRepositoryModel> letterHeaderModel)
        {
            var _stringBuilder = new StringBuilder();
            foreach (var x in letterHeaderModel)
            {
                    _stringBuilder.Append("[");
                    _stringBuilder.Append(x.HeaderFieldTag);
                    _stringBuilder.Append("]");
                    _stringBuilder.Append(x.ColumnToken);
                    _stringBuilder.Append(" \n"); 
            }
            return _stringBuilder.ToString();
        }

        /// <summary>
        /// An empty list gives an empty string, which the caller treats as not yet having a main
        /// header.
        /// </summary>
        private string BuildMainH1FromFirstLetter(List<DataRepositoryModel> letterHeaderModel)
        {
            var _h1 = string.Empty;
            if (letterHeaderModel.Count > 0)
                _h1 = string.Join("##",letterHeaderModel.Select(x => x.HeaderFieldTag).ToList());

            return _h1;
        }
        #endregion

        #region Properties

        public override string DocumentName
        {
            get
            {
                // The getter always appends " Letters" to the stored name, so an unset name reads
                // as " Letters" with a leading space.
                return _DocumentName+" Letters";
            }
            set
            {
                _DocumentName = value;
            }
        }

        /// <summary>
        /// Letters are not signed: the signature pad is never shown and false is returned.
        /// </summary>
        public override bool SignDocument(IElectronicSignatureBase _signaturePad)
        {
            return false;
        }

        internal override int MaxPage
        {
            get
            {
                // One page is still reported when no details are set.
                if (this.DetailDocument != null)
                    return DetailDocument.Count;
                else
                    return 1;
            }
        }

        internal override string SpecificTypeID { get { return "64FE3189-0EB7-41D8-9377-62AA08C0BEA8"; } }

        public string StmtPrintCreditCards
        {
            get;
            set;
        }

        public bool ShowLetterHeader
        {
            get;
            set;
        }

        public string ExportH1MainHeader { get; set; }

        public string DefaultHeaderMessage
        {
            get;
            set;
        }
        public List<LetterDetail> DetailDocument
        {
            get;
            set;
        }

        public Dictionary<string,string> ExportA1Headers { get; set; }

        #endregion
    }
}
