using System;
using FileStorage;
using System.Collections;
using ImageGear.Core;
using ImageGear.Formats;
using A;

namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// The ImGearPDFDocumentPageArray class stores the array of pages in a PDF document file.
	/// </summary>
	public sealed class ImGearPDFDocumentPageArray : ImGearDocumentPageArray, IList, ICollection, IEnumerable, IDisposable
	{
		/// <summary>
		/// Disposes the cached page wrappers only on an explicit Dispose; from the finalizer it
		/// just clears the slots, because other managed objects may already be finalized.
		/// </summary>
		private void	Dispose(bool disposing)
		{
			if (!isDisposed)
			{
				if (disposing)
				{
					// Reads base[i] rather than this[i], so slots that were never loaded stay null
					// and no page is created just to be disposed.
					for (int i = 0; i < this.Count; ++i)
					{
						if (base[i] is ImGearPDFPage)
							((ImGearPDFPage)base[i]).Dispose();
					}
				}
				for (int i = 0; i < this.Count; ++i)
				{
					// Sets the slot through the indexer setter, which writes straight to the base
					// list without touching the PDF engine.
					this[i] = null;
				}
			}
			// Set even when the body was skipped, so a second Dispose or the finalizer does
			// nothing.
			isDisposed = true;
		}

		~ImGearPDFDocumentPageArray()
		{
			Dispose(false);
		}

		#region IDisposable Members

		/// <summary>
		///	Releases all resources used by this ImGearPDFDocumentPageArray object.
		///	</summary>
		///	<remarks>
		/// The <b>Dispose</b> method can be used to explicitly dispose of a PDF document array, 
		/// which releases all resources used by this ImGearPDFDocumentPageArray object.
		/// The destructor calls the Dispose method implicitly during garbage collection.
		/// </remarks>
		public void Dispose()
		{
			Dispose(true);
			// The finalizer has nothing left to do after an explicit dispose.
			GC.SuppressFinalize(this);
		}

		#endregion


		/// <summary>
		/// Appends only to the managed list, leaving the engine's page list untouched; callers must
		/// keep the two in step themselves.
		/// </summary>
		internal int	AddInternal(ImGearPage page)
		{
			return base.Add(page);
		}

		/// <summary>
		/// Adds a new PDF page to the end of this ImGearPDFDocumentPageArray, containing
		/// the 'page' object of ImGearPage type.
		/// </summary>
		/// <returns>
		/// The ImGearPDFDocumentPageArray's zero-based index of the new page.
		/// </returns>
		/// <remarks>
		/// 'page' must be the ImGearBitonalPage or ImGearPDFPage type.
		/// </remarks>
		/// <example>
		/// Examples in all languages present in ImGear samples.
		/// </example>
		public override int Add(ImGearPage page)
		{
			// The save settings are read from the PDF filter's parameters on every call, so
			// changes to them apply to the next inserted raster page.
			ImGearPDFTextEncoding textCoding = (ImGearPDFTextEncoding)ImGearFileFormats.Filters.Get(ImGearFormats.PDF).Parameters.GetByName(YBD.B(519)).Value;
			bool	compressedStreams = (bool)ImGearFileFormats.Filters.Get(ImGearFormats.PDF).Parameters.GetByName(YBD.B(544)).Value;
			int	fontEmbeddingFlags = (int)ImGearFileFormats.Filters.Get(ImGearFormats.PDF).Parameters.GetByName(YBD.B(583)).Value;
			int	encryptionFlags = (int)ImGearFileFormats.Filters.Get(ImGearFormats.PDF).Parameters.GetByName(YBD.B(602)).Value;
			ImGearCompressions	saveCompression = (ImGearCompressions)ImGearFileFormats.Filters.Get(ImGearFormats.PDF).Parameters.GetByName(YBD.B(1217)).Value;

			// Stays -1 for a null page, which is returned without any change.
			int index = -1;
			if (page != null)
			{
				ImGearPDFDocument doc = (ImGearPDFDocument)this.Owner;
				// Brings the document up to date before the engine's page list is changed.
				doc.UpdateDocument();
				PdfDocument	pdfWrapper = doc.PDFDoc;
				if (page is ImGearPDFPage)
				{
					PdfPage		pdfPage = ((ImGearPDFPage)page).PDFPage;
					// -2 is the position the engine is given for appending; only the engine page
					// behind the wrapper is inserted.
					pdfWrapper.InsertPage(-2, pdfPage);
				}
				else if (page is ImGearVectorPage)
				{
					// Vector pages cannot be inserted; the error is raised before either list
					// changes.
					ImGearException.ThrowError(ImGearErrorCodes.INVALID_TYPE);
				}
				else
				{
					// A raster page is converted with the filter's compression, text encoding,
					// stream, font and encryption settings.
					pdfWrapper.InsertPage(-2, page, saveCompression, textCoding, compressedStreams, fontEmbeddingFlags, encryptionFlags, 0);
				}

				// The managed list changes only after the engine insert returns, so a failed
				// engine insert leaves both lists as they were.
				index = base.Add(page);
				// The document keeps its own page count, which must follow every insert and
				// remove.
				doc.ActualCount++;
			}

			return (index);
		}

		int IList.Add (Object page)
		{
			return Add((ImGearPage) page);
		}

		/// <summary>
		/// Removes all the pages from this ImGearPDFDocumentPageArray.
		/// </summary>
		/// <example>
		/// <code>
		/// [C#]
		///		// Open a PDF file.
		///		ImGearPDFDocument doc = new ImGearPDFDocument();
		///		doc.Open(path_pdf);
		///		// Remove all pages in the document.
		///		doc.Pages.Clear();
		/// </code>
		/// <code>
		/// [C++]
		///		// Open a PDF file.
		///		ImGearPDFDocument doc = new ImGearPDFDocument();
		///		doc.set_Open(path_pdf);
		///		// Remove all pages in the document.
		///		doc.get_Pages().Clear();
		///	</code>
		/// <code>
		/// [VB.NET]
		///		' Open a PDF file.
		///		Dim doc As New ImGearPDFDocument()
		///		doc.Open(path_pdf)
		///		' Remove all pages in the document.
		///		doc.Pages.Clear()
		///	</code>
		/// </example>
		public override void	Clear()
		{
			// Each page is removed through RemoveAt, so every page is disposed and taken out of
			// the engine one at a time.
			ImGearPDFDocument doc = (ImGearPDFDocument)this.Owner;
			doc.UpdateDocument();
			// The count is taken once, because each RemoveAt(0) shortens the list; with an empty
			// document the loop does not run.
			int cnt = doc.Pages.Count;
			for (int i = 0; i < cnt; i++) {
					RemoveAt(0);
			}
			// Clears whatever the loop left in the managed list.
			base.Clear ();
		}

		/// <summary>
		/// Copies the entire ImGearPDFDocumentPageArray to a compatible one-dimensional Array, 
		/// starting at the specified index of the target array.
		/// </summary>
		/// <param name="array">
		/// The one-dimensional Array that is the destination of the elements copied 
		/// from ImGearPDFDocumentPageArray.
		/// </param>
		/// <param name="index">A 32-bit integer that represents the index in 'array' at which copying begins.</param>
		/// <remarks>
		/// This methods has the default implementation.
		/// </remarks>
		/// <example>
		/// <code>
		/// [C#]
		///		// Open a PDF file.
		///		ImGearPDFDocument doc = new ImGearPDFDocument ();
		///		doc.Open(path_pdf);
		///		// Copy the array of pages.
		///		ImGearPDFPage[] pages = new ImGearPDFPage[doc.Pages.Count]; 
		///		doc.Pages.CopyTo(pages, 0);
		///	</code>
		/// <code>
		/// [C++]
		///		// Open a PDF file.
		///		ImGearPDFDocument* doc = new ImGearPDFDocument ();
		///		doc.set_Open(path_pdf);
		///		// Copy the array of pages.
		///		ImGearPDFPage* pages[] = new ImGearPDFPage*[doc.get_Pages().get_Count()]; 
		///		doc.get_Pages().CopyTo(pages, 0);
		///	</code>
		/// <code>
		/// [VB.NET]
		///		' Open a PDF file.
		///		Dim doc As ImGearPDFDocument = new ImGearPDFDocument ()
		///		doc.open(path_pdf)
		///		' Copy the array of pages.
		///		Dim pages(doc.Pages.Count) As ImGearPDFPage 
		///		doc.Pages.CopyTo(pages, 0)
		///	</code>
		///	</example>		
		///	<SeeAlso cref="ImGearPDFPage"/>
		///	<SeeAlso cref="ImGearPDFDocumentPageArray.Count"/>
		///	<SeeAlso cref="System.Array.CopyTo(Array,long)"/>
		///	<SeeAlso cref="ImGearPDFDocument"/>
		public override void CopyTo(Array array, int index)
		{
			base.CopyTo(array, index);
		}


		/// <summary>
		/// Inserts only into the managed list; the engine's page list is not changed.
		/// </summary>
		internal void	InsertInternal(int index, ImGearPage page)
		{
			base.Insert(index, page);
		}

		/// <summary>
		/// Inserts a new page into this ImGearPDFDocumentPageArray at the specified array's index.
		/// </summary>
		/// <param name="index">
		/// An Int32 that specifies a zero-based ImGearPDFDocumentPageArray's index at which a new page is inserted.
		/// </param>
		/// <param name="page">An ImGearPage object that specifies a new page to insert.</param>
		/// <remarks>
		/// 'page' must be the ImGearBitonalPage or ImGearPDFPage type.
		/// </remarks>
		/// <example>
		/// <code>
		/// [C#]
		///		// Open a PDF file.
		///		ImGearPDFDocument doc = new ImGearPDFDocument ();
		///		doc.Open(path_pdf);
		///		// Insert a page into a document.
		///		ImGearPDFPage pdfpage = new ImGearPDFPage();
		///		doc.Pages.Insert(index, pdfpage);
		///	</code>
		/// <code>
		/// [C++]
		///		// Open a PDF file.
		///		ImGearPDFDocument* doc = new ImGearPDFDocument ();
		///		doc.set_Open(path_pdf);
		///		// Insert a page into a document.
		///		ImGearPDFPage* pdfpage = new ImGearPDFPage();
		///		doc.get_Pages().Insert(index, pdfpage);
		///	</code>
		/// <code>
		/// [VB.NET]
		///		' Open a PDF file.
		///		Dim doc As New ImGearPDFDocument ()
		///		doc.Open(path_pdf)
		///		' Insert a page at the end of document.
		///		Dim pdfpage As New ImGearPDFPage()
		///		doc.Pages.Insert(index,pdfpage)
		///	</code>
		///	</example>		
		///	<SeeAlso cref="ImGearPDFPage"/>
		///	<SeeAlso cref="ImGearPDFDocumentPageArray.Count"/>
		///	<SeeAlso cref="ImGearPDFDocumentPageArray.RemoveAt"/>
		///	<SeeAlso cref="System.Collections.IList.Insert"/>
		/// <remarks>
		/// To search a position in a document for inserting in
		///	the specified page you can use the <see cref="ImGearPDFPageSearch"/> class.
		///	Note that the <see cref="ImGearPDFPageSearch"/> class searches
		/// only for current page, but there can be more than one corresponding
		///	pages really.
		/// </remarks>
		public override void Insert(int index, ImGearPage page)
		{
			// Same save settings as Add, read at call time.
			ImGearPDFTextEncoding textCoding = (ImGearPDFTextEncoding)ImGearFileFormats.Filters.Get(ImGearFormats.PDF).Parameters.GetByName(YBD.B(519)).Value;
			bool	compressedStreams = (bool)ImGearFileFormats.Filters.Get(ImGearFormats.PDF).Parameters.GetByName(YBD.B(544)).Value;
			int		fontEmbeddingFlags = (int)ImGearFileFormats.Filters.Get(ImGearFormats.PDF).Parameters.GetByName(YBD.B(583)).Value;
			int		encryptionFlags = (int)ImGearFileFormats.Filters.Get(ImGearFormats.PDF).Parameters.GetByName(YBD.B(602)).Value;
			ImGearCompressions	saveCompression = (ImGearCompressions)ImGearFileFormats.Filters.Get(ImGearFormats.PDF).Parameters.GetByName(YBD.B(1217)).Value;

			if (page != null)
			{
				ImGearPDFDocument doc = (ImGearPDFDocument)this.Owner;
				doc.UpdateDocument();
				PdfDocument pdfWrapper = doc.PDFDoc;
				if (page is ImGearPDFPage)
				{
					PdfPage		pdfPage = ((ImGearPDFPage)page).PDFPage;
					// The index is passed to the engine unchanged, so it must be valid for both
					// the engine and the managed list.
					pdfWrapper.InsertPage(index, pdfPage);
				}
				else if (page is ImGearVectorPage)
				{
					ImGearException.ThrowError(ImGearErrorCodes.INVALID_TYPE);
				}
				else
				{
					pdfWrapper.InsertPage(index, page, saveCompression, textCoding, compressedStreams, fontEmbeddingFlags, encryptionFlags, 0);
				}

				// A null page is ignored; nothing is inserted and the count is unchanged.
				base.Insert(index, page);

				doc.ActualCount++;
			}
		}

		void IList.Insert (int index, Object page)
		{
			Insert(index, (ImGearPage) page);
		}
		
		/// <summary>
		/// Deletes a page at the specified index from this ImGearPDFDocumentPageArray.
		/// </summary>
		/// <param name="index">
		/// An Int32 that represents the zero-based index of the page to remove.
		/// The index value should fit the array's indexes range [0..Count-1].
		/// </param>
		/// <example>
		/// <code>
		/// [C#]
		///		// Open a PDF file.
		///		ImGearPDFDocument doc = new ImGearPDFDocument ();
		///		doc.Open(path_pdf);
		///		// Remove a page from a document.
		///		doc.Pages.RemoveAt (index);
		///	</code>
		/// <code>
		/// [C++]
		///		// Open a PDF file.
		///		ImGearPDFDocument* doc = new ImGearPDFDocument ();
		///		doc.set_Open(path_pdf);
		///		// Remove a page from a document.
		///		doc.get_Pages().RemoveAt (index);
		///	</code>
		/// <code>
		/// [VB.NET]
		///		' Open a PDF file.
		///		Dim doc As New ImGearPDFDocument ()
		///		doc.Open(path_pdf)
		///		' Remove a page from a document.
		///		doc.Pages.RemoveAt(index)
		///	</code>
		///	</example>	
		///	<SeeAlso cref="ImGearPDFDocumentPageArray.Count"/>
		///	<SeeAlso cref="ImGearPDFDocumentPageArray.Insert"/>
		///	<SeeAlso cref="ImGearPDFPage"/>
		///	<SeeAlso cref="System.Collections.IList.RemoveAt"/>
		public override void RemoveAt(int index)
		{
			// Checks the index before any state changes, so a bad index leaves the engine and the
			// list intact.
			if (index < 0 || index >= this.Count)
				ImGearException.ThrowError(ImGearErrorCodes.INDEX_OUT_OF_RANGE);

			ImGearPDFDocument doc = (ImGearPDFDocument)this.Owner;
			doc.UpdateDocument();

			// Reads the raw slot; a page that was never loaded is null and needs no disposal.
			ImGearPDFPage page = base[index] as ImGearPDFPage;
			if (page != null)
				page.Dispose();

			// Removes from the engine first and then from the managed list, keeping the same index
			// in both.
			doc.PDFDoc.DeletePages(index, 1);
			base.RemoveAt(index);

			doc.ActualCount--;
		}

		/// <summary>
		/// Removes the specified page from this ImGearPDFDocumentPageArray.
		/// </summary>
		/// <param name="value">An ImGearPage object that specifies a page to remove from the array.</param>
		/// <example>
		/// <code>
		/// [C#]
		///		// Open a PDF file.
		///		ImGearPDFDocument doc = new ImGearPDFDocument ();
		///		doc.Open(path_pdf);
		///		// Remove a page from a document.
		///		doc.Pages.Remove (ImGearPDFPage);
		///	</code>
		/// <code>
		/// [C++]
		///		// Open a PDF file.
		///		ImGearPDFDocument* doc = new ImGearPDFDocument ();
		///		doc.set_Open(path_pdf);
		///		// Remove a page from a document.
		///		doc.get_Pages().Remove (pdfpage);
		///	</code>
		/// <code>
		/// [VB.NET]
		///		' Open a PDF file.
		///		Dim doc As New ImGearPDFDocument ()
		///		doc.Open(path_pdf)
		///		' Remove a page from a document.
		///		doc.Pages.Remove(pdfpage)
		///	</code>
		///	</example>	
		///	<SeeAlso cref="ImGearPDFDocumentPageArray.Count"/>
		///	<SeeAlso cref="ImGearPDFDocumentPageArray.Insert"/>
		///	<SeeAlso cref="ImGearPDFDocumentPageArray.RemoveAt"/>
		///	<SeeAlso cref="ImGearPDFPage"/>
		///	<SeeAlso cref="System.Collections.IList.Remove"/>
		public override void Remove(ImGearPage value)
		{
			// A page not in the array gives -1 and is ignored.
			int index = IndexOf(value);
			if (index >= 0)
				RemoveAt(index);
		}

		void IList.Remove (Object value)
		{
			Remove((ImGearPage) value);
		}

		/// <summary>
		/// Gets or sets an element at the specified index.
		///	</summary>
		///	<value>
		///	An element of type ImGearPDFPage, which is stored at the specified index in the array.
		///	</value>
		///	<param name="index">
		///	An Int32 that specifies a zero-based index of the element to get or set.
		///	The index value should fit the array's indexes range [0..Count-1].
		///	</param>
		///	<remarks>
		///	You can use this property members to retrieve or modify a page of a
		/// document. If there is less pages in the array return NULL. You can add
		/// pages using Add function or change the length of the page array using the
		/// Count property.
		///	</remarks>
		///	<example>
		///	<code>
		/// [C#]
		///		// Open a PDF file.
		///		ImGearPDFDocument doc = new ImGearPDFDocument ();
		///		doc.Open(path_pdf);
		///		// Get a page from a document.
		///		ImGearPDFPage pdfpage = (ImGearPDFPage) doc.Pages[index];
		///	</code>
		/// <code>
		/// [C++]
		///		// Open a PDF file.
		///		ImGearPDFDocument* doc = new ImGearPDFDocument ();
		///		doc.Open(path_pdf);
		///		// Get a page from a document.
		///		ImGearPDFPage* pdfpage = (ImGearPDFPage*) doc.get_Pages().Item[index];
		///	</code>
		/// <code>
		/// [VB.NET]
		///		' Open a PDF file.
		///		Dim doc As New ImGearPDFDocument ()
		///		doc.Open(path_pdf)
		///		' Get a page from a document.
		///		Dim pdfpage As New ImGearPDFPage()
		///		pdfpage = ImGearPDFPage(doc.Pages.Item(index))
		///	</code>
		/// </example>
		/// <SeeAlso cref="ImGearPDFDocumentPageArray.Insert"/>
		/// <SeeAlso cref="ImGearPDFDocumentPageArray.RemoveAt"/>
		/// <SeeAlso cref="ImGearPDFPage"/>
		/// <SeeAlso cref="System.Collections.IList.this"/>
		public override ImGearPage this[int index]
		{
			get 
			{
				// Pages are created on first access; a null slot means the page has not been
				// loaded yet.
				if (base[index] == null)
				{
					ImGearPDFDocument doc = (ImGearPDFDocument)this.Owner;
					PdfDocument pdfWrapper = doc.PDFDoc;
					// The engine page number is offset by the document's FirstPage, e.g. FirstPage
					// 1 and index 0 loads engine page 1.
					base[index] = new ImGearPDFPage(pdfWrapper.GetPage(doc.ActualStart + index), this.Owner.Metadata.Format);
				}
				return base[index];
			}
			set 
			{
				// Stores the value only; the engine's page list is not changed, so this cannot be
				// used to replace a page.
				base[index] = value;
			}
		}

		object IList.this[int index] 
		{
			get
			{
				return this[index];
			}
			set
			{
				// The cast throws InvalidCastException for anything that is not an ImGearPDFPage.
				this[index] = (ImGearPDFPage) value;
			}
		}
		
		internal override IEnumerator PagesEnum {
			get {
				// The enumerator goes through the loading indexer, so enumerating loads every
				// page.
				return new ImGearPDFDocumentPageArrayEnum(this);
			}
		}

		internal ImGearPDFDocumentPageArray() 
		{
			Items = new ArrayList();
		}

		/// <summary>
		/// Shares the given list rather than copying it.
		/// </summary>
		private ImGearPDFDocumentPageArray(ArrayList array)
		{
			this.Items = array;
		}

		private bool	isDisposed = false;
	}
}
