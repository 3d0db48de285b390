using System;
using System.Runtime.InteropServices;

namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// The ImGearPDESoftMask class represents a source of alpha values for transparent imaging operations.
	/// </summary>
	public sealed class ImGearPDESoftMask : ImGearPDEElement
	{
		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr CPDESoftMask_GetName(IntPtr hSoftMask);

		/// <summary>
		/// This property specifies the name of the soft mask.
		/// </summary>
		public ImGearPDFAtom Name
		{
			get
			{
				ImGearPDFAtom retVal = null;
				try
				{
					// A new atom wrapper is returned on each read.
					retVal = new ImGearPDFAtom(CPDESoftMask_GetName(C));
				}
				catch (Exception e)
				{
					PB(e);
				}
				return retVal;
			}
		}

		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr CPDESoftMask_Create(IntPtr hDocument, ImGearPDESoftMaskCreateFlags type, IntPtr hForm);

		/// <summary>
		/// Constructs a soft mask.
		/// </summary>
		/// <param name="document"> The document that the soft mask relates to. </param>
		/// <param name="type"> Specifies the type of soft mask. </param>
		/// <param name="form">Specifies the value of its form.</param>
		public ImGearPDESoftMask(ImGearPDFDocument document, ImGearPDESoftMaskCreateFlags type, ImGearPDEForm form)
		{
			try
			{
				// The form is optional and passed as a zero handle when null; the document must be
				// non-null.
				C = CPDESoftMask_Create(document.CB.EH, type, (form == null) ? IntPtr.Zero : form.C);
			}
			catch (Exception e)
			{
				PB(e);
			}
		}

		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr CPDESoftMask_CreateFromName(IntPtr hName);

		/// <summary>
		/// The constructor creates a soft mask from a name that was previously stored in the document.
		/// </summary>
		/// <param name="name">An external name (which was previously stored in the document) of the soft mask. </param>
		public ImGearPDESoftMask(ImGearPDFAtom name)
		{
			try
			{
				// A null name becomes a default atom so a handle is always passed.
				if (name == null)
				{
					name = new ImGearPDFAtom();
				}
				C = CPDESoftMask_CreateFromName(name.C);
			}
			catch (Exception e)
			{
				PB(e);
			}
		}

		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr CPDESoftMask_AcquireForm(IntPtr hSoftMask, [In] ImGearPDFFixedMatrix matrix);

		/// <summary>
		/// Returns the form of the soft mask.
		/// </summary>
		/// <returns> The form of the soft mask, or NULL if not found. </returns>
		public ImGearPDEForm GetForm(ImGearPDFFixedMatrix matrix)
		{
			ImGearPDEForm retVal = null;
			try
			{
				// The documented NULL return is not reached here: a wrapper is built around any
				// returned handle.
				retVal = new ImGearPDEForm(CPDESoftMask_AcquireForm(C, matrix));
			}
			catch (Exception e)
			{
				PB(e);
			}
			return retVal;
		}

		[DllImport("igPDF20nu.dll")]
		private static extern void CPDESoftMask_SetXGroup(IntPtr hSoftMask, IntPtr hForm);

		/// <summary>
		/// Sets the form of the soft mask.
		/// </summary>
		/// <param name="form"> The form of the soft mask. </param>
		public void SetForm(ImGearPDEForm form)
		{
			try
			{
				// Calls the native set-XGroup entry point with the form handle; a null form throws
				// and goes to the shared handler.
				CPDESoftMask_SetXGroup(C,form.C);
			}
			catch (Exception e)
			{
				PB(e);
			}
		}

		[DllImport("igPDF20nu.dll")]
		private static extern int CPDESoftMask_GetBackdropColor(IntPtr hSoftMask, [MarshalAs(UnmanagedType.LPArray)] int[] pnColorValues, int nArraySize);

		/// <summary>
		/// Returns the backdrop color specified in the soft mask's optional backdrop color array.
		/// </summary>
		/// <returns> The backdrop color specified in the soft mask's optional backdrop color array. </returns>
		public int[] GetBackdropColor()
		{
			int[] retVal = null;
			try
			{
				// The first call sizes the array and the second fills it; the count actually
				// copied is not checked.
				int size = CPDESoftMask_GetBackdropColor(C, null, 0);
				retVal = new int[size];
				int copied = CPDESoftMask_GetBackdropColor(C, retVal, retVal.Length);
			}
			catch (Exception e)
			{
				PB(e);
			}
			return retVal;
		}

		[DllImport("igPDF20nu.dll")]
		private static extern void CPDESoftMask_SetBackdropColor(IntPtr hSoftMask, [MarshalAs(UnmanagedType.LPArray)] int[] pnColorValues, int nArraySize);

		/// <summary>
		/// Sets the backdrop color in the soft mask's optional backdrop color array.
		/// </summary>
		/// <param name="colorValues"> The backdrop color specified in the soft mask's optional backdrop color array. </param>
		public void SetBackdropColor(int[] colorValues)
		{
			try
			{
				// Color values must be non-null; their length is passed as the array size.
				CPDESoftMask_SetBackdropColor(C,colorValues, colorValues.Length);
			}
			catch (Exception e)
			{
				PB(e);
			}
		}

		/// <summary>
		/// Wraps an existing native handle without creating a new soft mask.
		/// </summary>
		internal ImGearPDESoftMask(IntPtr pHandle)
		{
			C = pHandle;
		}
	}
}
