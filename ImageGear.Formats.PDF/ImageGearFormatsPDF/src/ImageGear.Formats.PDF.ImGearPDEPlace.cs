using System;
using System.Runtime.InteropServices;

namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// The ImGearPDEPlace class represents placeholders for additional information about the meaning of other elements.
	/// </summary>
	public sealed class ImGearPDEPlace : ImGearPDEElement
	{
		[DllImport("igPDF20nu.dll")]
		private static extern bool CPDEPlace_GetDict(IntPtr hPlace, ref IntPtr hDictionary, ref bool pfIsInline);

		/// <summary>
		/// This property gets a value indicating whether the dictionary property list is inline.
		/// </summary>
		public bool IsDictionaryInline
		{
			get
			{
				bool retVal = false;
				try
				{
					// A temporary dictionary wrapper is filled and disposed at once; only the
					// inline flag is kept.
					ImGearPDFBasDict dictionary = new ImGearPDFBasDict(IntPtr.Zero);
					bool found = CPDEPlace_GetDict(C,ref dictionary.C, ref retVal);
					dictionary.Dispose();
				}
				catch (Exception e)
				{
					PB(e);
				}
				return retVal;
			}
		}

		/// <summary>
		/// Gets the property list dictionary of the placeholder.
		/// </summary>
		/// <returns> The property list dictionary of the placeholder. </returns>
		public ImGearPDFBasDict GetDictionary()
		{
			// Returned even when nothing is found, holding a zero handle in that case.
			ImGearPDFBasDict retVal = new ImGearPDFBasDict(IntPtr.Zero);
			try
			{
				bool unusedStatus = false;
				CPDEPlace_GetDict(C,ref retVal.C, ref unusedStatus);
			}
			catch (Exception e)
			{
				PB(e);
			}
			return retVal;
		}

		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr CPDEPlace_Create(IntPtr hTag, IntPtr hDictionary, ushort dInline);
		
		/// <summary>
		/// Constructs a placeholder. 
		/// </summary>
		/// <param name="tag"> Specifies the value of its tag. </param>
		/// <param name="dictionary"> Specifies the value of its property list dictionary. </param>
		/// <param name="isInline">Specifies whether the property list dictionary is inline or indirectly referenced. </param>
		public ImGearPDEPlace(ImGearPDFAtom tag, ImGearPDFBasObj dictionary, bool isInline)
		{
			try
			{
				// The inline flag is converted to the native ushort form by ImGearPDF.Z, while
				// SetDictionary marshals a bool directly.
				C = CPDEPlace_Create(tag.C, dictionary.C, ImGearPDF.Z(isInline));
			}
			catch (Exception e)
			{
				PB(e);
			}
		}

		[DllImport("igPDF20nu.dll")]
		private static extern void CPDEPlace_SetDict(IntPtr hPlace, IntPtr hDict, bool dInline);

		/// <summary>
		/// Sets the property list dictionary of the placeholder.
		/// </summary>
		/// <param name="dictionary"> The property list dictionary of the placeholder. </param>
		/// <param name="isInline"> Specifies whether the property list dictionary is inline or indirectly referenced. </param>
		public void SetDictionary(ImGearPDFBasDict dictionary, bool isInline)
		{
			try
			{
				CPDEPlace_SetDict(C,dictionary.C, isInline);
			}
			catch (Exception e)
			{
				PB(e);
			}
		}

		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr CPDEPlace_GetMCTag(IntPtr hPlace);

		/// <summary>
		/// Returns an optional content tag of the placeholder.
		/// </summary>
		/// <returns> An optional content tag of the placeholder. </returns>
		public ImGearPDFAtom GetMCTag()
		{
			ImGearPDFAtom retVal = null;
			try
			{
				// A zero tag handle still produces a wrapper.
				retVal = new ImGearPDFAtom(CPDEPlace_GetMCTag(C));
			}
			catch (Exception e)
			{
				PB(e);
			}
			return retVal;
		}

		[DllImport("igPDF20nu.dll")]
		private static extern void CPDEPlace_SetMCTag(IntPtr hPlace, IntPtr hTag);

		/// <summary>
		/// Sets the optional content tag of the placeholder.
		/// </summary>
		/// <param name="tag"> The optional content tag of the placeholder. </param>
		public void SetMCTag(ImGearPDFAtom tag)
		{
			try
			{
				// A null tag is replaced by a default atom so the native call always gets a
				// handle.
				if (tag == null)
				{
					tag = new ImGearPDFAtom();
				}
				CPDEPlace_SetMCTag(C, tag.C);
			}
			catch (Exception e)
			{
				PB(e);
			}
		}

		/// <summary>
		/// Wraps an existing native handle without creating a new placeholder.
		/// </summary>
		internal ImGearPDEPlace(IntPtr pHandle)
		{
			C = pHandle;
		}
	}
}
