/*
 * Prints a list of AnesConAudit entries one per page. GetXpsDocuments and GetPreviewDocument bind
 * DocumentList entries by zero-based index through AnesConAuditView and pad each FlowDocument by
 * 48. Export writes no file, and SignDocument returns false.
 */
using System.Collections.Generic;
using System.Windows.Documents;
using GalraNo.Epm.Components.PrintDocuments.Models;
using GalraNo.Epm.Components.PrintDocuments.View;
using GalraNo.Epm.Shared.ElectronicSignature;

namespace GalraNo.Epm.Components.PrintDocuments.Documents
{
	public class AnesConAuditDocument : DocumentBase
	{
		#region Constructors
		public AnesConAuditDocument()
		{
			CurrentPage = 1;
		}
		#endregion

		#region ========== PUBLIC METHODS ==========

		internal override void GetXpsDocuments(int pageStart, int pageEnd)
		{
			if (MISC == null) throw new System.Exception("MISC cannot be null.");
			_XpsDocuments.Clear();
			System.Windows.Xps.Packaging.XpsDocument xpsDoc;
			// pageStart and pageEnd are inclusive zero-based indexes into DocumentList; DoPrinting
			// passes batches such as 0 to 99.
			for (int i = pageStart; i <= pageEnd; i++)
			{
				AnesConAuditView statementView = new AnesConAuditView();
				FlowDocument doc = statementView.BindFlowDocument(this.DocumentList[i], this);
				doc.PagePadding = new System.Windows.Thickness(48, 48, 48, 48);
				// The page index keys the GetXPS cache, so a page already written is reused rather
				// than serialized again.
				xpsDoc = this.GetXPS(doc, i);
				_XpsDocuments.Add(xpsDoc);
			}
		}
		public override FlowDocument GetPreviewDocument(int page)
		{
			if (FlowDocuments.ContainsKey(page))
			{
				return FlowDocuments[page];
			}

			AnesConAuditView statementView = new AnesConAuditView();
			FlowDocument doc = statementView.BindFlowDocument(this.DocumentList[page], this);
			doc.PagePadding = new System.Windows.Thickness(48, 48, 48, 48);
			FlowDocuments.Add(page, doc);

			return doc;
		}
		protected override void DoExporting()
		{
			if (string.IsNullOrEmpty(ExportFilePath)) return;
		}
		#endregion

		#region Public Properties
		public List<AnesConAudit> DocumentList { get; set; }
		#endregion

		#region Override Properties
		internal override string SpecificTypeID
		{
			get { return "64FE3189-0EB7-41D8-9377-62AA08C0BEA8"; }
		}
		#endregion

		#region Here just for the use of AnesCon

		public override bool SignDocument(IElectronicSignatureBase _signaturePad)
		{
			return false;
		}

		#endregion

		internal override int MaxPage
		{
			// A null list counts as one page; an empty list gives zero.
			get { return (DocumentList != null) ? DocumentList.Count : 1; }
		}
	}
}
