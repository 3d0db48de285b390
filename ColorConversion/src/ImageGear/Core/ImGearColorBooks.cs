using System;
using System.Collections;
using System.IO;
using App.Metadata;

namespace ImageGear.Core
{
	/// <summary>
	/// ImGearColorBooks class is used to work with color books. Color books are predefined sets of color names with color values that match them.
	/// </summary>
	/// <remarks>
	/// Once the objects of this class are constructed, in most cases objects of <see cref="ImageGear.Core.ImGearColorBook">ImGearColorBook</see> class are used instead to get access
	/// to the color book properties. 
	/// <p>ImageGear keeps set of color books in global accessible property of the DLL.
	/// The members of this class work with addition and removal of color books in this global set.
	/// Only one color book with certain type can be handled by ImageGear simultaneously,
	/// so if there is color book with the same type and you add new one, the new one is rejected.</p></remarks>
	public sealed class ImGearColorBooks : ICollection
	{
		/// <summary>
		/// Both lists are static, so every ImGearColorBooks instance shares one registry for the
		/// whole process.
		/// </summary>
		private static ArrayList _colorBooks = new ArrayList();
		private static ArrayList _synonymBooks = new ArrayList();
		
		/// <summary>
		/// <para>Creates an object giving access to the global list of color books.</para>
		/// </summary>
		public ImGearColorBooks()
		{
		}

		/// <summary>
		/// <para>Method to initialize all the internal lists by built-in color books.</para>
		/// </summary>
		public static void Initialize(string[] colorBookFiles)
		{
			foreach (string filename in colorBookFiles)
			{
				// Empty entries in the list are skipped rather than failing the whole load.
				if (filename != String.Empty)
				{
					try
					{
						// ReadWrite sharing lets a file still open for writing elsewhere be read.
						FileStream file = new FileStream(filename, FileMode.Open, FileAccess.Read, FileShare.ReadWrite);
						if (file != null)
						{
							ImGearColorBook colorBook = new ImGearColorBook(file);
							// The stream is closed only on success; if parsing throws, the catch
							// below swallows the error and leaves the stream open.
							file.Close();

							// The return value is ignored, so a book whose vendor is already
							// loaded is silently dropped; earlier files in the list win.
							ImGearColorBooks.Add(colorBook);
						}
					}
					catch (Exception)
					{
					}
				}
			}
			// Synonyms are appended on every call, so calling Initialize twice duplicates every
			// synonym entry.
			InitSynonymBooks();
		}

		public static int AddBookFromFile(string fileName)
		{
			ImGearColorBook colorBook = null;
			try
			{
				// Any open or parse failure maps to -2; -1 from Add below means a book with that
				// vendor already exists, otherwise the new index is returned.
				FileStream file = new FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite);
				colorBook = new ImGearColorBook(file);
				file.Close();
			}
			catch (System.Exception)
			{
				return -2;
			}
			if (colorBook == null)
				return -2;

			return Add(colorBook);
		}

		/// <summary>
		/// <para>Adds new color book.</para>
		/// </summary>
		public static int Add(ImGearColorBook newColorBook)
		{
			// Uniqueness is by vendor ID only; the title and file name are not compared.
			for (int i = 0; i < _colorBooks.Count; i++)
			{
				ImGearColorBook oldColorBook = (ImGearColorBook)_colorBooks[i];

				if (oldColorBook.VendorID == newColorBook.VendorID)
				{
					return -1;
				}
			}
			return _colorBooks.Add(newColorBook);
		}

		/// <summary>
		/// <para>Returns a color book based on its ID.</para>
		/// </summary>
		public static ImGearColorBook Get(ImGearSpotColorVendorID vendorId)
		{
			foreach (ImGearColorBook cb in _colorBooks)
				if (cb.VendorID == vendorId)
					return cb;
			return null;
		}

		/// <summary>
		/// <para>Returns a color book based on its index.</para>
		/// </summary>
		public static ImGearColorBook GetByIndex(int index)
		{
			// Negative indexes are not checked here and reach ArrayList, which throws; indexes at
			// or past Count return null.
			if (_colorBooks != null && index < _colorBooks.Count)
					return (ImGearColorBook)_colorBooks[index];
			return null;
		}

		/// <summary>
		/// <para>Retrieve all color books from global list.</para>
		/// </summary>
		public static ImGearColorBook[] GetAllBooks()
		{
			ImGearColorBook[] lColorBooks = new ImGearColorBook[_colorBooks.Count];
			int i = 0;
			foreach (ImGearColorBook cb in _colorBooks)
					lColorBooks[i++] = cb;
			return lColorBooks;
		}

		/// <summary>
		/// <para>Remove the color book from the list by its id.</para>
		/// </summary>
		public static void Remove(ImGearSpotColorVendorID vendorId)
		{
			for (int i = 0; i < _colorBooks.Count; i++)
			{
				IImGearColorBook colorBook = (IImGearColorBook)_colorBooks[i];

				// Only the first book with the vendor ID is removed; Add keeps vendor IDs unique,
				// so at most one exists.
				if (colorBook.VendorID == vendorId)
				{
					_colorBooks.RemoveAt(i);
					return;
				}
			}
		}

		/// <summary>
		/// <para>Remove the color book at index from the list.</para>
		/// </summary>
		public static void RemoveAt(int index)
		{
			_colorBooks.RemoveAt(index);
		}

		/// <summary>
		/// Each entry maps a concrete vendor book to the synonym group it belongs to; GetSynonyms
		/// reads these in reverse, from group to members.
		/// </summary>
		private static void InitSynonymBooks()
		{
			// Pantone
			_synonymBooks.Add(new SynonymBook(ImGearSpotColorVendorID.PantoneCoated, 
				ImGearSpotColorVendorID.SynPantone));
			_synonymBooks.Add(new SynonymBook(ImGearSpotColorVendorID.PantoneProcess, 
				ImGearSpotColorVendorID.SynPantone));
			_synonymBooks.Add(new SynonymBook(ImGearSpotColorVendorID.PantoneProSlim,
				ImGearSpotColorVendorID.SynPantone));
			_synonymBooks.Add(new SynonymBook(ImGearSpotColorVendorID.PantoneUncoated,
				ImGearSpotColorVendorID.SynPantone));
			
			// Focoltone
			_synonymBooks.Add(new SynonymBook(ImGearSpotColorVendorID.Focoltone, 
				ImGearSpotColorVendorID.SynFocoltone));

			// Trumatch
			_synonymBooks.Add(new SynonymBook(ImGearSpotColorVendorID.Trumatch, 
				ImGearSpotColorVendorID.SynTrumatch));
			// Toyo
			_synonymBooks.Add(new SynonymBook(ImGearSpotColorVendorID.Toyo, 
				ImGearSpotColorVendorID.SynToyo));
			// Hks
			_synonymBooks.Add(new SynonymBook(ImGearSpotColorVendorID.HKSE,
				ImGearSpotColorVendorID.SynHKS));
			_synonymBooks.Add(new SynonymBook(ImGearSpotColorVendorID.HKSK, 
				ImGearSpotColorVendorID.SynHKS));
			_synonymBooks.Add(new SynonymBook(ImGearSpotColorVendorID.HKSN, 
				ImGearSpotColorVendorID.SynHKS));
			_synonymBooks.Add(new SynonymBook(ImGearSpotColorVendorID.HKSZ, 
				ImGearSpotColorVendorID.SynHKS));
			_synonymBooks.Add(new SynonymBook(ImGearSpotColorVendorID.HKSEProcess,
				ImGearSpotColorVendorID.SynHKS));
			_synonymBooks.Add(new SynonymBook(ImGearSpotColorVendorID.HKSKProcess, 
				ImGearSpotColorVendorID.SynHKS));
			_synonymBooks.Add(new SynonymBook(ImGearSpotColorVendorID.HKSNProcess, 
				ImGearSpotColorVendorID.SynHKS));
			_synonymBooks.Add(new SynonymBook(ImGearSpotColorVendorID.HKSZProcess, 
				ImGearSpotColorVendorID.SynHKS));
			// DIC
			_synonymBooks.Add(new SynonymBook(ImGearSpotColorVendorID.DIC, 
				ImGearSpotColorVendorID.SynDIC));
			// user color book
			foreach (ImGearSpotColorVendorID vendorId in Enum.GetValues(typeof(ImGearSpotColorVendorID)))
			{
				// Every vendor ID except UserColorBook itself, groups included, gets UserColorBook
				// as a member, so a user book shows up as a synonym of any vendor.
				if (vendorId != ImGearSpotColorVendorID.UserColorBook)
				{
					_synonymBooks.Add(new SynonymBook(ImGearSpotColorVendorID.UserColorBook, vendorId));
				}
			}
			// This loop adds the same pairs again, so GetSynonyms returns UserColorBook twice for
			// each vendor.
			foreach (ImGearSpotColorVendorID vendorId in Enum.GetValues(typeof(ImGearSpotColorVendorID)))
			{
                if (vendorId != ImGearSpotColorVendorID.UserColorBook)
				{
					 _synonymBooks.Add(new SynonymBook(ImGearSpotColorVendorID.UserColorBook, vendorId));
				}
			}
		}

		private struct SynonymBook
		{
			public ImGearSpotColorVendorID SpotColorBook;

			public ImGearSpotColorVendorID SpotColorSynonymBook;

			public SynonymBook(ImGearSpotColorVendorID spotColorBook, ImGearSpotColorVendorID spotColorSynonymBook)
			{
				this.SpotColorBook = spotColorBook;
				this.SpotColorSynonymBook = spotColorSynonymBook;
			}
		}

		/// <summary>
		/// Returns the member books of a synonym group in registration order, with duplicates kept;
		/// an ID with no members gives an empty array, never null.
		/// </summary>
		public static ImGearSpotColorVendorID[] GetSynonyms(ImGearSpotColorVendorID vendorId)
		{
			ImGearSpotColorVendorID[] spotColorBooks = new ImGearSpotColorVendorID[0];

			foreach (SynonymBook synonymBook in _synonymBooks)
			{
				if (synonymBook.SpotColorSynonymBook == vendorId)
				{
					spotColorBooks = (ImGearSpotColorVendorID[])ArrayResizer.Resize(spotColorBooks, 
						spotColorBooks.Length + 1);
					spotColorBooks[spotColorBooks.Length - 1] = synonymBook.SpotColorBook;
				}
			}

			return spotColorBooks;
		}

		// ICollection implementation
		/// <summary>
		/// <para>ICollection implementation. Specifies whether ImGearColorBooks list is thread safe.</para>
		/// </summary>
		public bool IsSynchronized				
		{
			get { return _colorBooks.IsSynchronized; }
		}
		/// <summary>
		/// <para>ICollection implementation. Retrieve number of existing color books.</para>
		/// </summary>
		public int Count					
		{
			get { return _colorBooks.Count; }
		}
		/// <summary>
		/// <para>ICollection implementation. Copy the ImGearColorBooks list into an existing one-dimensional array</para>
		/// </summary>
		public void CopyTo(System.Array array, int index)
		{
			// The type check is on the array's element type; copying into object[] or a base-type
			// array throws even though the elements would fit.
			if ( array is IImGearColorBook[])
			{
				_colorBooks.CopyTo(array, index); 
			}
			else
			{
				ImGearException.ThrowError(ImGearErrorCodes.INVALID_TYPE);
			}
		}
		/// <summary>
		/// <para>ICollection implementation.</para>
		/// </summary>
		public object SyncRoot					
		{
			get { return _colorBooks.SyncRoot; }
		}
		/// <summary>
		/// <para>IEnumerable implementation. Returns an enumerator over the color books.</para>
		/// </summary>
		public IEnumerator GetEnumerator()
		{
			return _colorBooks.GetEnumerator();                        
		}
	}
}
