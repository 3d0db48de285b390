using System;
using System.Runtime.InteropServices;

namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// The ImGearPDEForm class represents form XObjects, which recursively encapsulate elements in the form of content streams.
	/// </summary>
	public sealed class ImGearPDEForm : ImGearPDEElement
	{
		[DllImport("igPDF20nu.dll")]
		private static extern bool CPDEForm_HasXGroup(IntPtr hForm);

		/// <summary>
		/// This property gets a value indicating whether the transparency group is associated with the form.
		/// </summary>
		public bool HasXGroup
		{
			get
			{
				bool retVal = false;
				try
				{
					// Returns false when the native call throws.
					retVal = CPDEForm_HasXGroup(C);
				}
				catch (Exception e)
				{
					PB(e);
				}
				return retVal;
			}
		}

		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr CPDEForm_Create(IntPtr hFormStream, IntPtr hFormDictionary, [In] ImGearPDFFixedMatrix matrix);

		/// <summary>
		/// Constructs a form.
		/// </summary>
		/// <param name="formStream"> Specifies the value of its content stream. </param>
		/// <param name="formDictionary"> Specifies the value of its dictionary. </param>
		/// <param name="matrix">Specifies the value of its matrix.</param>
		public ImGearPDEForm(ImGearPDFBasObj formStream, ImGearPDFBasObj formDictionary, ImGearPDFFixedMatrix matrix)
		{
			try
			{
				// All three arguments must be non-null; the matrix is marshalled in by value.
				C = CPDEForm_Create(formStream.C, formDictionary.C, matrix);
			}
			catch (Exception e)
			{
				PB(e);
			}
		}

		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr CPDEForm_GetContent(IntPtr hForm);

		/// <summary>
		/// The GetContent method returns the content of the form. 
		/// </summary>
		/// <returns> The content of the form. </returns>
		public ImGearPDEContent GetContent()
		{
			ImGearPDEContent retVal = null;
			try
			{
				// The wrapper is created around whatever handle comes back, including zero.
				retVal = new ImGearPDEContent(CPDEForm_GetContent(C));
			}
			catch (Exception e)
			{
				PB(e);
			}
			return retVal;
		}

		[DllImport("igPDF20nu.dll")]
		private static extern void CPDEForm_SetContent(IntPtr hForm, IntPtr hContent);

		/// <summary>
		/// Sets the content of the form and releases its ownership of its current content, if any.
		/// </summary>
		/// <param name="content"> The content of the form. </param>
		public void SetContent(ImGearPDEContent content)
		{
			try
			{
				CPDEForm_SetContent(C,content.C);
			}
			catch (Exception e)
			{
				PB(e);
			}
		}

		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr CPDEForm_AcquireXGroup(IntPtr hForm);

		/// <summary>
		/// Returns the transparency group dictionary for this form.
		/// </summary>
		/// <returns> The transparency group dictionary for this form. </returns>
		public ImGearPDEXGroup GetXGroup()
		{
			ImGearPDEXGroup retVal = null;
			try
			{
				// The native call acquires the group; the wrapper is built even if no group is
				// attached, so check HasXGroup first.
				retVal = new ImGearPDEXGroup(CPDEForm_AcquireXGroup(C));
			}
			catch (Exception e)
			{
				PB(e);
			}
			return retVal;
		}

		[DllImport("igPDF20nu.dll")]
		private static extern void CPDEForm_SetXGroup(IntPtr hForm, IntPtr hTransparencyDictionary);

		/// <summary>
		/// Sets the transparency group dictionary for this form.
		/// </summary>
		/// <param name="transparencyDictionary"> The transparency group dictionary for this form. </param>
		public void SetContent(ImGearPDEXGroup transparencyDictionary)
		{
			// Despite its name, this overload sets the transparency group, not the content.
			try
			{
				CPDEForm_SetXGroup(C,transparencyDictionary.C);
			}
			catch (Exception e)
			{
				PB(e);
			}
		}

		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr CPDEForm_CreateClone(IntPtr hForm);

		/// <summary>
		/// The Clone method duplicates the specified form.
		/// </summary>
		/// <returns> The duplicated form. </returns>
		public ImGearPDEForm Clone()
		{
			ImGearPDEForm retVal = null;
			try
			{
				// The clone wraps a new native handle that is separate from this form.
				retVal = new ImGearPDEForm(CPDEForm_CreateClone(C));
			}
			catch (Exception e)
			{
				PB(e);
			}
			return retVal;
		}

		/// <summary>
		/// Wraps an existing native handle without creating a new form.
		/// </summary>
		internal ImGearPDEForm(IntPtr pHandle)
		{
			C = pHandle;
		}
	}
}
