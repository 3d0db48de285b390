using System;
using System.Runtime.InteropServices;

namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// The ImGearPDEContainer class represents containers, which give names to groups of content.
	/// </summary>
	public sealed class ImGearPDEContainer : ImGearPDEElement
	{
		[DllImport("igPDF20nu.dll")]
		private static extern bool CPDEContainer_GetDict(IntPtr hContainer, ref IntPtr hDictionary, ref bool pfIsInline);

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
					// A temporary wrapper with a zero handle only receives the dictionary; it is
					// disposed straight away because just the inline flag is wanted.
					ImGearPDFBasDict dictionary = new ImGearPDFBasDict(IntPtr.Zero);
					CPDEContainer_GetDict(C,ref dictionary.C, ref retVal);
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
		/// This method returns the container's property list dictionary.
		/// </summary>
		/// <returns> The container's property list dictionary. </returns>
		public ImGearPDFBasDict GetDictionary()
		{
			// The wrapper starts with a zero handle and is returned even when the native call
			// fails or finds nothing, so callers get a non-null object that may hold no
			// dictionary.
			ImGearPDFBasDict retVal = new ImGearPDFBasDict(IntPtr.Zero);
			try
			{
				bool unusedStatus = false;
				// The found result and the inline flag are not used here; IsDictionaryInline
				// reports the flag.
				bool found = CPDEContainer_GetDict(C,ref retVal.C, ref unusedStatus);
			}
			catch (Exception e)
			{
				PB(e);
			}
			return retVal;
		}

		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr CPDEContainer_Create(IntPtr hTag, IntPtr hDictionary, ushort dInline);
		
		/// <summary>
		/// Constructs a container.
		/// </summary>
		/// <param name="tag"> Specifies the value of its tag. </param>
		/// <param name="dictionary"> Specifies the value of its dictionary or property list. </param>
		/// <param name="isInline">Specifies the value of its inline status.</param>
		public ImGearPDEContainer(ImGearPDFAtom tag, ImGearPDFBasObj dictionary, bool isInline)
		{
			try
			{
				// Tag and dictionary must be non-null, since their handles are read before the
				// native call; a null goes to the shared handler and leaves C unset.
				C = CPDEContainer_Create(tag.C, dictionary.C, ImGearPDF.Z(isInline));
			}
			catch (Exception e)
			{
				PB(e);
			}
		}

		/// <summary>
		/// Constructs a container.
		/// </summary>
		/// <param name="tag"> Specifies the value of its tag. </param>
		/// <param name="dictionary"> Specifies the value of its dictionary or property list. </param>
		/// <param name="isInline">Specifies the value of its inline status.</param>
		public ImGearPDEContainer(ImGearPDFAtom tag, ImGearPDFDictionary dictionary, bool isInline)
		{
			try
			{
				// This overload passes the underlying base object of the higher-level dictionary.
				C = CPDEContainer_Create(tag.C, dictionary.GetBasObj().C, ImGearPDF.Z(isInline));
			}
			catch (Exception e)
			{
				PB(e);
			}
		}

		[DllImport("igPDF20nu.dll")]
		private static extern void CPDEContainer_SetDict(IntPtr hContainer, IntPtr hDict, bool dInline);

		/// <summary>
		/// Sets a container's dictionary.
		/// </summary>
		/// <param name="dictionary"> The container's dictionary. </param>
		/// <param name="isInline"> Specifies whether the container's dictionary is inline. </param>
		public void SetDictionary(ImGearPDFBasDict dictionary, bool isInline)
		{
			try
			{
				CPDEContainer_SetDict(C,dictionary.C, isInline);
			}
			catch (Exception e)
			{
				PB(e);
			}
		}

		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr CPDEContainer_GetContent(IntPtr hContainer);

		/// <summary>
		/// Returns the content of the container.
		/// </summary>
		/// <returns> The container's content from the container. </returns>
		public ImGearPDEContent GetContent()
		{
			ImGearPDEContent retVal = null;
			try
			{
				// A new wrapper is made even if the native handle is zero, so the result is
				// non-null unless the call throws.
				retVal = new ImGearPDEContent(CPDEContainer_GetContent(C));
			}
			catch (Exception e)
			{
				PB(e);
			}
			return retVal;
		}

		[DllImport("igPDF20nu.dll")]
		private static extern void CPDEContainer_SetContent(IntPtr hContainer, IntPtr hContent);

		/// <summary>
		/// Sets the content of the container and releases its ownership of its current content, if any.
		/// </summary>
		/// <param name="content"> The container's content from the container. </param>
		public void SetContent(ImGearPDEContent content)
		{
			try
			{
				CPDEContainer_SetContent(C,content.C);
			}
			catch (Exception e)
			{
				PB(e);
			}
		}

		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr CPDEContainer_GetMCTag(IntPtr hContainer);

		/// <summary>
		/// Returns an optional content tag of the container.
		/// </summary>
		/// <returns> The optional content tag of the container. </returns>
		public ImGearPDFAtom GetMCTag()
		{
			ImGearPDFAtom retVal = null;
			try
			{
				// As with content, a zero tag handle still yields a wrapper object.
				retVal = new ImGearPDFAtom(CPDEContainer_GetMCTag(C));
			}
			catch (Exception e)
			{
				PB(e);
			}
			return retVal;
		}

		[DllImport("igPDF20nu.dll")]
		private static extern void CPDEContainer_SetMCTag(IntPtr hContainer, IntPtr hTag);

		/// <summary>
		/// Sets the optional content tag of the container.
		/// </summary>
		/// <param name="tag"> An optional content tag of the container. </param>
		public void SetMCTag(ImGearPDFAtom tag)
		{
			try
			{
				// A null tag is replaced with a default atom so a valid handle always reaches the
				// native call.
				if (tag == null)
				{
					tag = new ImGearPDFAtom();
				}
				CPDEContainer_SetMCTag(C, tag.C);
			}
			catch (Exception e)
			{
				PB(e);
			}
		}

		/// <summary>
		/// Wraps an existing native handle without creating a new container.
		/// </summary>
		internal ImGearPDEContainer(IntPtr pHandle)
		{
			C = pHandle;
		}
	}
}
