/*
 * Abstract base for printable documents; ProcessDocuments dispatches by PrintMode to DoPreview,
 * DoPrinting or the subclass's DoExporting. Preview with a parent form, and print, first run
 * LoadPrinterPreferences, which chooses ActivePrintQueue either through ActivePrinter or, in
 * silent mode, from a stored queue name and a deserialized ticket. Printing then splits pages into
 * batches of at most 100, has the subclass fill _XpsDocuments for each batch, sends them with
 * NGPrint and cleans up the cached packages. Subclasses build XPS through GetXPS, which caches one
 * package per page in ProcessedXpsDocs, and they cache previews in FlowDocuments. MISC must be set
 * before printing because these paths log through it.
 */
using System;
using System.Collections.Generic;
using System.Drawing.Imaging;
using System.IO.Packaging;
using System.Linq;
using System.Printing;
using System.Windows;
using System.Windows.Documents;
using System.Windows.Xps.Serialization;
using System.Windows.Xps.Packaging;
using System.Windows.Forms;
using GalraNo.Epm.Components.Misc;
using GalraNo.Epm.Components.PrintDocuments.Preferences;

using SW = System.Windows.Controls;

namespace GalraNo.Epm.Components.PrintDocuments.Documents
{
	public abstract class DocumentBase
	{
		private PrintTicket _BBPPrintTicket = null;
		private string _BBPPrintQueue = "";

		/// <summary>
		/// Preview documents keyed by zero-based page index, filled by each subclass's
		/// GetPreviewDocument.
		/// </summary>
		protected Dictionary<int, FlowDocument> FlowDocuments = new Dictionary<int, FlowDocument>();
		/// <summary>
		/// The written XPS package and its URI for each page index; GetXPS reads and adds entries,
		/// CleanUp hands the dictionary by ref to NGXPSDocument.CleanUp, and
		/// RefreshReusableProperties replaces it unless DoNotRefreshXpsDocsProcessed is set.
		/// </summary>
		protected Dictionary<int, KeyValuePair<Uri, Package>> ProcessedXpsDocs = new Dictionary<int, KeyValuePair<Uri, Package>>();
		/// <summary>
		/// Batch output: subclasses clear and fill it in GetXpsDocuments, and DoPrinting passes it
		/// by ref to the printer and counts it.
		/// </summary>
		protected List<XpsDocument> _XpsDocuments = new List<XpsDocument>();

		public abstract FlowDocument GetPreviewDocument(int page);
		internal abstract void GetXpsDocuments(int start, int end);
		protected abstract void DoExporting();

		public virtual MITAREXMisc MISC { get; set; }
		public virtual string DocumentName { get; set; }
		public virtual string DocumentTag { get; set; }
		public virtual int DocumentTypeID { get; set; }
		public virtual PrintModeType PrintMode { get; set; }
		public virtual Form MDIParentForm { get; set; }
		public virtual bool DisplayDetailInformation { get; set; }
		public virtual bool ShowGridLines { get; set; }
		public virtual bool DisplayCreditCardInfo { get; set; }
		public virtual bool DisplayPracticePhone { get; set; }
		public virtual bool DisplayAmountInHeader { get; set; }
		public virtual bool DisplayRemitPhone { get; set; }
		public virtual bool IsShowCheckPay { get; set; }
		public virtual bool IsShowPracticePhone { get; set; }
		public virtual bool IsShowPatientAddress { get; set; }
		public virtual bool IsShowRemitToAddress { get; set; }
		public virtual bool IsShowDemandLetterText { get; set; }
		public virtual bool IsShowAddressChangeBox { get; set; }
		public virtual bool IsShowDetachText { get; set; }
		public virtual string LogoPath { get; set; }
		public virtual string ExportFilePath { get; set; }
		public virtual string ExportFilter { get; set; }
		public virtual string ExportDelimeter { get; set; }
		public virtual string ExportTextQualifier { get; set; }

		public int LogoLeftOffset { get; set; }
		public int LogoTopOffset { get; set; }
		public int PatientAddressLeftOffset { get; set; }
		public int PatientAddressTopOffset { get; set; }
		public int RemitAddressLeftOffset { get; set; }
		public int RemitAddressTopOffset { get; set; }
		public int ProcessedCount { get; set; }
		public bool UseWindowsDefaultPrinter { get; set; }
		public bool HasSignature { get; set; }
		public bool PreviouslySaved { get; set; }

		public string BBPPrintTicket
		{
			// Write-only; the string is deserialized at once, and the ticket is applied only in
			// silent mode, and only when it is not null.
			set
			{
				_BBPPrintTicket = Serializer.DeSerializeObject(value);
			}
		}

		public string BBPPrintQueue
		{
			get { return _BBPPrintQueue; }
			set { _BBPPrintQueue = value; }
		}

		#region PrintDocument Overridable Properties

		internal virtual string SpecificTypeID { get; set; }
		internal virtual PrintQueue ActivePrintQueue { get; set; }
		internal virtual int CurrentPage { get; set; }

		internal virtual int MaxPage
		{
			get { return 1;}
		}

		internal virtual bool DoNotRefreshXpsDocsProcessed { get; set; }

		internal virtual FlowDocument ActiveXpsDocument
		{
			get
			{
				// CurrentPage is one-based; this converts it to a zero-based index and clamps it
				// to the last page, so CurrentPage 5 with MaxPage 3 previews index 2, and
				// CurrentPage 0 previews index 0.
				int effectivePage = CurrentPage - 1 <= 0 ? 0 : CurrentPage - 1;
				effectivePage = effectivePage >= this.MaxPage ? (this.MaxPage - 1) : effectivePage;//This is for the handling of blank pages
				return GetPreviewDocument(effectivePage);
			}
		}

		#endregion

		#region Here just for the use of AnesCon

		public virtual bool SignDocument(Shared.ElectronicSignature.IElectronicSignatureBase signaturePad)
		{
			return false; 
		}

		#endregion

		#region XpsTransfrerable methods



		internal virtual XpsDocument GetXPS(FlowDocument flowDocument, int page)
		{
			KeyValuePair<Uri, Package> documentData;
			XpsDocument xpsDocument;
			// For a page seen before, a new XpsDocument is opened over the stored package and URI,
			// and the flowDocument argument goes unused.
			if (ProcessedXpsDocs.ContainsKey(page))
			{
				KeyValuePair<Uri, Package> processedXPS = ProcessedXpsDocs[page];
				return new XpsDocument(processedXPS.Value, System.IO.Packaging.CompressionOption.Fast, ProcessedXpsDocs[page].Key.ToString());
			}
			// First request for this page: WriteXPS returns the document and, through the out
			// parameter, the URI and package that are cached for later calls.
			xpsDocument = NGXPSDocument.WriteXPS(flowDocument, out documentData);
			ProcessedXpsDocs.Add(page, documentData);
			return xpsDocument;
		}

		internal void CleanUp(int pageNumber = -1)
		{
			// pageNumber defaults to -1; DoPrinting uses the default in print mode and CurrentPage
			// - 1 otherwise.
			NGXPSDocument.CleanUp(ref ProcessedXpsDocs, pageNumber);
		}

		#endregion

		#region Public PrintDocument Methods

		internal void RefreshReusableProperties()
		{
			FlowDocuments = new Dictionary<int, FlowDocument>();
			// Keeping ProcessedXpsDocs lets later runs reuse packages already written.
			if (!(this.DoNotRefreshXpsDocsProcessed))
			{
				ProcessedXpsDocs = new Dictionary<int, KeyValuePair<Uri, Package>>();
			}
			CurrentPage = 1;
		}

		internal void ProcessDocuments()
		{
			switch (PrintMode)
			{
				case PrintModeType.Preview:
					DoPreview();
					break;
				case PrintModeType.Print:
					DoPrinting();
					break;
				case PrintModeType.Export:
					DoExporting();
					break;
				// Any other mode does nothing.
				default:
					break;
			}
		}
		#endregion
		#region Private PrintDocument Methods

		private void LoadPrinterPreferences()
		{
			MISC.WriteToDebugLogFile("In BBP LoadPrinterPreferences()");
			// Interactive setup runs only when no queue has been chosen yet and the run is not
			// silent.
			if (ActivePrintQueue == null && !MISC.SilentMode)
			{
				MISC.WriteToDebugLogFile("In BBP LoadPrinterPreferences(): Non BBP print setup.");
				PrinterPreferences.Misc = MISC;
				ActivePrinter.UseWindowsPrinterOnly = UseWindowsDefaultPrinter;
				ActivePrinter.SetupDocumentForPrinter(DocumentTypeID, SpecificTypeID);
				ActivePrintQueue = ActivePrinter.NGPrintQueue;
				ActivePrintQueue.UserPrintTicket = ActivePrinter.NGPrintTicket;

				if (this.DocumentTypeID == 19) //Demand letter
				{
					ActivePrintQueue.UserPrintTicket.PageOrientation = System.Printing.PageOrientation.Landscape;
				}
			}

			// Silent-mode setup from the stored queue name and ticket. When no queue name matches,
			// ActivePrintQueue keeps its previous value, or falls back to the local default queue
			// when it has none.
			if (MISC.SilentMode && _BBPPrintTicket != null)
			{
				MISC.WriteToDebugLogFile("In BBP LoadPrinterPreferences(): BBP print setup");
				PrintServer printServer;
				PrintQueueCollection printQueues;
				if (_BBPPrintQueue.StartsWith(@"\\"))
				{
					// The server part of a UNC queue name: for \\PRN01\Floor2, IndexOf from
					// position 3 finds the backslash at 7, giving \\PRN01.
					printServer = new PrintServer((_BBPPrintQueue.Substring(0, _BBPPrintQueue.IndexOf(@"\", 3))));
					printQueues = printServer.GetPrintQueues();
					MISC.WriteToDebugLogFile("In BBP LoadPrinterPreferences(): Printer server - " + _BBPPrintQueue);
				}
				else
				{
					printServer = new LocalPrintServer();
					printQueues = printServer.GetPrintQueues();
					MISC.WriteToDebugLogFile("In BBP LoadPrinterPreferences(): Local Printer server - " + _BBPPrintQueue);
				}

				foreach (PrintQueue printer in printQueues)
				{
					// Full names must match exactly; the first match wins.
					if (printer.FullName == _BBPPrintQueue)
					{
						MISC.WriteToDebugLogFile("In BBP LoadPrinterPreferences(): Found Printer match - " + _BBPPrintQueue);
						ActivePrintQueue = printer;
						break; //Exiting inner for-each
					}
				}
				if (ActivePrintQueue == null)
				{
					MISC.WriteToDebugLogFile("In BBP LoadPrinterPreferences(): No printer match, using default - " + _BBPPrintQueue);
					ActivePrintQueue = LocalPrintServer.GetDefaultPrintQueue();
				}
				MISC.WriteToDebugLogFile("In BBP LoadPrinterPreferences(): set activeprintqueue");
				// The deserialized ticket replaces whatever ticket the chosen queue had.
				ActivePrintQueue.UserPrintTicket = _BBPPrintTicket;
			}
		}

		private void DoPreview()
		{
			// Without a parent form, preview does nothing, not even printer setup.
			if (MDIParentForm != null)
			{
				LoadPrinterPreferences();
				PrintPreviewContainer ppc = new PrintPreviewContainer();
				ppc.LoadPrintDocument(MDIParentForm, this);
			}
		}

		internal void DoPrinting()
		{
			LoadPrinterPreferences();
			NGPrint ngPrint = new NGPrint();
			int rangeStart, rangeEnd;
			int i;
			int rangeFrom, rangeTo, totalDocs, iterations;
			SW::PageRange pageRange;

			// PageFrom and PageTo are one-based and inclusive; a range applies only when both are
			// positive, otherwise pages up to MaxPage are printed.
			pageRange = ActivePrinter.NGPageRange;
			rangeStart = pageRange.PageFrom;
			rangeEnd = ActivePrinter.NGPageRange.PageTo;
			rangeTo = 0;
			totalDocs = 0;
			iterations = 1;

			if (rangeEnd > 0 && rangeStart > 0)
			{
				totalDocs = rangeEnd - rangeStart + 1;
				// Batches hold at most 100 pages; 246 pages give Math.Ceiling(2.46) = 3
				// iterations.
				if (totalDocs > 100)
				{
					iterations = (int)Math.Ceiling((double)totalDocs / 100);
				}
			}
			else
			{
				if (this.MaxPage > 100)
				{
					iterations = (int)Math.Ceiling((double)this.MaxPage / 100);
				}
			}

			for (i = 0; i < iterations; i++)
			{
				if (totalDocs > 0)
				{
					if (i <= iterations - 2)
					{
						// The one-based start becomes a zero-based index; pages 5 to 250 give
						// totalDocs 246 and the batches 4 to 103 and 104 to 203 before the last.
						rangeFrom = (100 * i) + rangeStart - 1;
						rangeTo = rangeFrom + 99;
					}
					else //last iteration
					{
						rangeFrom = (100 * i) + rangeStart - 1;
						if (totalDocs == 1)
						{
							rangeTo = rangeFrom;
						}
						else
						{
							// Last ranged batch: 204 + 245 % 100 = 249, the index of page 250.
							rangeTo = rangeFrom + (totalDocs - 1) % 100;
						}
					}
				}
				else if (i <= iterations - 2) //no range, regular processing
				{
					// Without a range and with MaxPage 250, the batches before the last are 0 to
					// 99 and 100 to 199.
					rangeFrom = 100 * i;
					rangeTo = rangeFrom + 99;
				}
				else //last iteration
				{
					rangeFrom = 100 * i;
					// Last batch: 200 + 249 % 100 = 249; with MaxPage 0, C# gives -1 % 100 = -1,
					// so rangeTo is -1.
					rangeTo = rangeFrom + (this.MaxPage - 1) % 100;
				}

				GetXpsDocuments(rangeFrom, rangeTo);
				MISC.WriteToDebugLogFile("In DocumentBase::DoPrinting() sending to printer - with range");
				ngPrint.SendXPSToPrinter(ref this._XpsDocuments, ActivePrintQueue, MISC);
				// Added, not assigned, so the count accumulates across batches.
				ProcessedCount += this._XpsDocuments.Count();
				//Clean up after each iteration only for print mode. For preview, cleanup happens during page navigation.
				if (PrintMode == PrintModeType.Print)
				{
					this.CleanUp();
				}
				else
				{
					this.CleanUp(CurrentPage - 1);
				}
			}
		}

		#endregion
	}
}
