/*
 * Renders a single-page cost estimate from Document and DocumentDetails through CostEstimateView
 * into a FlowDocument, then into an XPS document for printing and preview. The page can also be
 * carried as a base64 string. Signing captures a signature bitmap, rebuilds the page and stores
 * the serialized XPS in SerializedCostEstimateDocument. DeSerializeCostEstXpsToActiveXps does the
 * reverse: it registers a decoded package under a fresh pack URI as processed page 0. Both
 * serialization directions work only with the entry at key 0 of ProcessedXpsDocs.
 */
using System.Collections.Generic;
using System.IO;
using System.IO.Packaging;
using System.Runtime.Serialization;
using System.Windows.Documents;
using System.Windows.Documents.Serialization;
using System.Windows.Xps.Packaging;
using System.Windows.Xps.Serialization;
using GalraNo.Epm.Components.PrintDocuments.Models;
using GalraNo.Epm.Shared.ElectronicSignature;
using System.Linq;

namespace GalraNo.Epm.Components.PrintDocuments.Documents
{
    public class CostEstimateDocument : DocumentBase
    {
        #region Fields

        #endregion

        #region Constructor

        public CostEstimateDocument()
        {
            CurrentPage = 1;
        }

        #endregion

        #region Methods

        /// <summary>
        /// pageStart and pageEnd are not read, and the estimate is always rebuilt as one page at
        /// index 0. Both the XPS list and ProcessedXpsDocs are emptied first, so no earlier page
        /// survives the rebuild, including one loaded by deserialization.
        /// </summary>
        internal override void GetXpsDocuments(int pageStart, int pageEnd)
        {
            if (MISC == null)
            {
                throw new System.Exception("MISC cannot be null.");
            }

            _XpsDocuments.Clear();
            ProcessedXpsDocs.Clear();

            var view = new CostEstimateView();
            FlowDocument fd = view.BindFlowDocument(this.Document, this.DocumentDetails, this);
            // Thickness takes left, top, right, bottom, so the page gets a 24-unit left margin and
            // 48 on the other three sides, in WPF device-independent units.
            fd.PagePadding = new System.Windows.Thickness(24, 48, 48, 48);
            XpsDocument x = GetXPS(fd, 0);
            _XpsDocuments.Add(x);
        }

        /// <summary>
        /// No cached page is reused here. With ProcessExistingDocuments false, the view is bound
        /// anew on each call and the cache is emptied and refilled with only this page. With it
        /// true, nothing is built or cached and null is returned.
        /// </summary>
        public override FlowDocument GetPreviewDocument(int page)
        {
            FlowDocument fd = null;

            if (!ProcessExistingDocuments)
            {
                var view = new CostEstimateView();
                fd = view.BindFlowDocument(this.Document, this.DocumentDetails, this);

                fd.PagePadding = new System.Windows.Thickness(24, 48, 48, 48);
                FlowDocuments.Clear();
                FlowDocuments.Add(page, fd);
            }

            return fd;
        }

        protected override void DoExporting()
        {
            if (string.IsNullOrEmpty(ExportFilePath)) return;
        }
        #endregion

        #region Properties

        public bool ProcessExistingDocuments { get; set; }

        public Models.CostEstimate Document
        {
            get;
            set;
        }

        public List<Epm.Components.PrintDocuments.Models.CostEstimateDetail> DocumentDetails
        {
            get;
            set;
        }

        public string SerializedCostEstimateDocument
        {
            get;
            set;
        }

        internal override int MaxPage
        {
            get
            {
                return 1;
            }
        }

        internal override string SpecificTypeID { get { return "64FE3189-0EB7-41D8-9377-62AA08C0BEA8"; } }

        #endregion


        #region Serialization/Deserialization Methods

        /// <summary>
        /// Returns page 0 as base64 text of an XPS fixed document sequence, or an empty string when
        /// a SerializationException is reported through MISC. ProcessedXpsDocs must hold key 0, or
        /// a NullReferenceException is thrown before anything is written.
        /// </summary>
        public string SerializeCostEstXps()
        {
            //Generate the Xps Document
            string _serializeXps = string.Empty;

            //Open a memory stream to store the final document in memory
            MemoryStream _ms = new MemoryStream(2048);

            if (MaxPage > 0)
            {
                XpsDocument _xpsdocument = null;

                //retrieve Xps Document for page 1 only (other pages are not supported with serialization).
                if (base.ProcessedXpsDocs.ContainsKey(0))
                {
                    KeyValuePair<System.Uri, Package> _packKeyValues = base.ProcessedXpsDocs[0];
                    _xpsdocument = new XpsDocument(_packKeyValues.Value, System.IO.Packaging.CompressionOption.Fast, base.ProcessedXpsDocs[0].Key.ToString());
                }

                if (_xpsdocument == null)
                    throw new System.NullReferenceException("Failed attempt to serialize a null Xps Document.");

                try
                {
                    //Create a package from the current serialized xps document.
                    XpsSerializerFactory _factory = new XpsSerializerFactory();
                    SerializerWriter _serializerWriter = _factory.CreateSerializerWriter(_ms);
                    _serializerWriter.Write(_xpsdocument.GetFixedDocumentSequence());
                    // Only what the serializer has already written into the memory stream is
                    // encoded, so this must follow Write.
                    _serializeXps = System.Convert.ToBase64String(_ms.ToArray());
                }
                catch (System.Runtime.Serialization.SerializationException ex)
                {
                    this.MISC.MMErrorMsg(ex, "", "");
                }
                finally
                {
                    _ms.Close();
                    _ms.Dispose();
                }
            }

            return _serializeXps;
        }

        /// <summary>
        /// Invalid base64 raises FormatException. Only SerializationException is rewrapped here, so
        /// other failures from decoding or Package.Open reach the caller unchanged.
        /// </summary>
        public void DeSerializeCostEstXpsToActiveXps(string base64String)
        {
            try
            {
                //Load and deserialize the xps into a package
                byte[] newDecodedBytes = System.Convert.FromBase64String(base64String);
                MemoryStream m = new MemoryStream(newDecodedBytes, 0, newDecodedBytes.Length);
                Package p = Package.Open(m);

                //Read in the package into the Xps Documents so the Xps Documentviewer
                //can Preview document.
                string _packName = string.Concat("pack://", System.Guid.NewGuid(), ".xps");
                System.Uri pkgUri = new System.Uri(_packName);

                PackageStore.AddPackage(pkgUri, p);
                // The order matters: CleanUp(-1) runs first, then the flag is raised, and only
                // then is the package stored at key 0, the entry SerializeCostEstXps reads.
                base.CleanUp(-1);
                base.DoNotRefreshXpsDocsProcessed = true;
                base.ProcessedXpsDocs.Add(0, new KeyValuePair<System.Uri, Package>(pkgUri, p));
            }
            catch (SerializationException ex)
            {
                throw new System.Exception("Failed to deserialize. Reason: " + ex.Message);
            }
        }
        #endregion

        #region Signature Methods
        /// <summary>
        /// A null bitmap from the signature form leaves the document unchanged and returns false.
        /// Otherwise the image form of the signature is set before GetXpsDocuments(0, 0) rebinds
        /// the page, and the result is serialized into SerializedCostEstimateDocument.
        /// </summary>
        public override bool SignDocument(IElectronicSignatureBase _signaturePad)
        {
            Document.SignatureBitmap = _signaturePad.ShowESigForm();
            if (Document.SignatureBitmap != null)
            {
                Document.SignatureBitmapImage = Utilities.Bitmap2BitmapImage(Document.SignatureBitmap);
                GetXpsDocuments(0, 0);

                //This is a new Cost Estimate that has been signed and needs to be updated in the Account.
                Document.HasSignature = true;
                this.SerializedCostEstimateDocument =  this.SerializeCostEstXps();
                return true;
            }
            return false;
        }
        #endregion
    }
}
