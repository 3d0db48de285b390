namespace ImageGear.Formats.PDF
{
	using global::ImageGear.Core;
	using global::ImageGear.Formats;
	using System;
	using System.Runtime.InteropServices;

	/// <summary>
	/// Managed view of a native COS dictionary; every member passes the native handle held in
	/// igBaseObject to IGPDF17nu.dll, and native failures are routed through HandleErrors instead
	/// of being thrown directly.
	/// </summary>
	public sealed class ImGearPDFBasDict : ImGearPDFBasObj
	{
		[DllImport("IGPDF17nu.dll", EntryPoint = "CCosDict_Create")]
		private static extern IntPtr CCosDict_Create(IntPtr unmanagedPointer, ushort IGuuDoc, uint length);
		[DllImport("IGPDF17nu.dll", EntryPoint = "CCosDict_Put")]
		private static extern void CCosDict_Put(IntPtr unmanagedPointer, IntPtr key, IntPtr value);
		[DllImport("IGPDF17nu.dll", EntryPoint = "CCosDict_PutInt")]
		private static extern void CCosDict_PutInt(IntPtr unmanagedPointer, IntPtr key, ushort IGuuDoc, int value);
		[DllImport("IGPDF17nu.dll", EntryPoint = "CCosDict_PutFixed")]
		private static extern void CCosDict_PutFixed(IntPtr unmanagedPointer, IntPtr key, ushort IGuuDoc, int value);
		[DllImport("IGPDF17nu.dll", EntryPoint = "CCosDict_PutBool")]
		private static extern void CCosDict_PutBool(IntPtr unmanagedPointer, IntPtr key, ushort IGuuDoc, ushort value);
		[DllImport("IGPDF17nu.dll", EntryPoint = "CCosDict_PutName")]
		private static extern void CCosDict_PutName(IntPtr unmanagedPointer, IntPtr key, ushort IGuuDoc, IntPtr name);
		[DllImport("IGPDF17nu.dll", EntryPoint = "CCosDict_Known")]
		private static extern bool CCosDict_Known(IntPtr unmanagedPointer, IntPtr key);
		[DllImport("IGPDF17nu.dll", EntryPoint = "CCosDict_Get")]
		private static extern IntPtr CCosDict_Get(IntPtr unmanagedPointer, IntPtr key);
		[DllImport("IGPDF17nu.dll", EntryPoint = "CCosDict_Remove")]
		private static extern void CCosDict_Remove(IntPtr unmanagedPointer, IntPtr key);

		/// <summary>
		/// Initializes instance of <see cref="T:ImGearPDFBasDict">ImGearPDFBasDict</see> with COS dictionary object.
		/// </summary>
		/// <param name="unmanagedPointer">Pointer to the element of COS dictionary object.</param>
		internal ImGearPDFBasDict(IntPtr unmanagedPointer)
		{
			this.igBaseObject = unmanagedPointer;
		}
		/// <summary>
		/// Creates the dictionary in a FileStorage document; the public constructor below does the
		/// same through ImGearPDFDocument.PDFDoc.
		/// </summary>
		internal ImGearPDFBasDict(FileStorage.PdfDocument document, bool isIndirect, uint length)
		{
			// If creation fails, HandleErrors decides the outcome, and igBaseObject keeps its
			// default value if control returns here.
			try
			{
				this.igBaseObject = CCosDict_Create(document.igBaseObject, ImGearPDF.BoolToUShort(isIndirect), length);
			}
			catch (Exception ex)
			{
				this.HandleErrors(ex);
			}
		}

		/// <summary>
		/// Initializes instance of <see cref="T:ImGearPDFBasDict">ImGearPDFBasDict</see> object with specified PDF document,
		/// in which dictionary object will be created.
		/// </summary>
		/// <param name="document">Parent document</param>
		/// <param name="isIndirect">Is indirect</param>
		/// <param name="length">Dictionary object length</param>
		public ImGearPDFBasDict(ImGearPDFDocument document, bool isIndirect, uint length)
		{
			try
			{
				igBaseObject = CCosDict_Create(document.PDFDoc.igBaseObject, ImGearPDF.BoolToUShort(isIndirect), length);
			}
			catch (Exception ex)
			{
				HandleErrors(ex);
			}
		}
		/// <summary>
		/// Inserts <see cref="T:ImGearPDFBasObj">ImGearPDFBasObj</see> object into the dictionary object under specified key.
		/// </summary>
		/// <param name="key">Key with which specified object will be associated</param>
		/// <param name="value">Object to put with specified key in the dictionary</param>
		public void Put(ImGearPDFAtom key, ImGearPDFBasObj value)
		{
			try
			{
				// Both key and value are passed as raw handles, so both wrappers must stay alive
				// for the duration of the call.
				CCosDict_Put(igBaseObject, key.igBaseObject, value.igBaseObject);
			}
			catch (Exception ex)
			{
				HandleErrors(ex);
			}
		}
		/// <summary>
		/// Inserts <see cref="T:ImGearPDFBasInt">ImGearPDFBasInt</see> object into the dictionary object with specified key and integer value.
		/// </summary>
		/// <param name="key">Key with which specified object will be associated</param>
		/// <param name="isIndirect">Is object indirect</param>
		/// <param name="value">Object to put with sepecified key in the dictionary</param>
		public void PutInt(ImGearPDFAtom key, bool isIndirect, int value)
		{
			try
			{
				CCosDict_PutInt(igBaseObject, key.igBaseObject, ImGearPDF.BoolToUShort(isIndirect), value);
			}
			catch (Exception ex)
			{
				HandleErrors(ex);
			}
		}
		/// <summary>
		/// Inserts <see cref="T:ImGearPDFBasFixed">ImGearPDFBasFixed</see> object into the dictionary object with specified key and fixed value.
		/// </summary>
		/// <param name="key">Key with which specified object will be associated</param>
		/// <param name="isIndirect">Is object indirect</param>
		/// <param name="value">Object to put with sepecified key in the dictionary</param>
		public void PutFixed(ImGearPDFAtom key, bool isIndirect, int value)
		{
			try
			{
				CCosDict_PutFixed(igBaseObject, key.igBaseObject, ImGearPDF.BoolToUShort(isIndirect), value);
			}
			catch (Exception ex)
			{
				HandleErrors(ex);
			}
		}
		/// <summary>
		/// Inserts <see cref="T:ImGearPDFBasBool">ImGearPDFBasBool</see> object into the dictionary object with specified key and boolean value.
		/// </summary>
		/// <param name="key">Key with which specified object will be associated</param>
		/// <param name="isIndirect">Is object indirect</param>
		/// <param name="value">Object to put with sepecified key in the dictionary</param>
		public void PutBool(ImGearPDFAtom key, bool isIndirect, bool value)
		{
			try
			{
				CCosDict_PutBool(igBaseObject, key.igBaseObject, ImGearPDF.BoolToUShort(isIndirect), ImGearPDF.BoolToUShort(value));
			}
			catch (Exception ex)
			{
				HandleErrors(ex);
			}
		}
		/// <summary>
		/// Inserts <see cref="T:ImGearPDFBasName">ImGearPDFBasName</see> object into the dictionary object with specified key and name value.
		/// </summary>
		/// <param name="key">Key with which specified object will be associated</param>
		/// <param name="isIndirect">Is object indirect</param>
		/// <param name="name">Name to put with sepecified key in the dictionary</param>
		public void PutName(ImGearPDFAtom key, bool isIndirect, ImGearPDFAtom name)
		{
			try
			{
				CCosDict_PutName(igBaseObject, key.igBaseObject, ImGearPDF.BoolToUShort(isIndirect), name.igBaseObject);
			}
			catch (Exception ex)
			{
				HandleErrors(ex);
			}
		}
		/// <summary>
		/// Checks if dictionary has an entry for the specified key.
		/// </summary>
		/// <param name="key">Key to check value.</param>
		public bool Known(ImGearPDFAtom key)
		{
			// False is what is returned if HandleErrors swallows a native failure.
			bool result = false;
			try
			{
				result = CCosDict_Known(igBaseObject, key.igBaseObject);
			}
			catch (Exception ex)
			{
				HandleErrors(ex);
			}
			return result;
		}
		/// <summary>
		/// Returns <see cref="T:ImGearPDFBasObj">ImGearPDFBasObj</see> object from the dictionary for the specified key.
		/// </summary>
		/// <param name="key">Key to retrieve the object.</param>
		public ImGearPDFBasObj Get(ImGearPDFAtom key)
		{
			// Null is what is returned if HandleErrors swallows a native failure.
			ImGearPDFBasObj returnObject = null;
			try
			{
				// The returned handle is turned into a typed wrapper by CreateFromHandle.
				returnObject = CreateFromHandle(CCosDict_Get(igBaseObject, key.igBaseObject));
			}
			catch (Exception ex)
			{
				HandleErrors(ex);
			}
			return returnObject;
		}
		/// <summary>
		/// Removes <see cref="T:ImGearPDFBasObj">ImGearPDFBasObj</see> object from the dictionary for the specified key.
		/// </summary>
		/// <param name="key">Key to remove the object.</param>
		public void Remove(ImGearPDFAtom key)
		{
			try
			{
				CCosDict_Remove(igBaseObject, key.igBaseObject);
			}
			catch (Exception ex)
			{
				HandleErrors(ex);
			}
		}
	}
}
