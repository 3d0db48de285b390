using System;
using System.Runtime.InteropServices;

namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// The ImGearPDEXGroup class represents a transparency group dictionary.
	/// </summary>
	public sealed class ImGearPDEXGroup : ImGearPDEElement
	{
		[DllImport("igPDF20nu.dll")]
		private static extern bool CPDEXGroup_GetIsolated(IntPtr hXGroup);

		[DllImport("igPDF20nu.dll")]
		private static extern void CPDEXGroup_SetIsolated(IntPtr hXGroup, ushort value);

		/// <summary>
		/// This property controls or returns whether the group is an isolated one.
		/// </summary>
		public bool Isolated
		{
			get
			{
				bool retVal = false;
				try
				{
					// Returns false when the native call throws.
					retVal = CPDEXGroup_GetIsolated(C);
				}
				catch (Exception e)
				{
					PB(e);
				}
				return retVal;
			}
			set
			{
				try
				{
					// The native setter takes a ushort, so the bool is converted by ImGearPDF.Z,
					// while the getter marshals a bool directly.
					CPDEXGroup_SetIsolated(C,ImGearPDF.Z(value));
				}
				catch (Exception e)
				{
					PB(e);
				}
			}
		}

		[DllImport("igPDF20nu.dll")]
		private static extern bool CPDEXGroup_GetKnockout(IntPtr hXGroup);

		[DllImport("igPDF20nu.dll")]
		private static extern void CPDEXGroup_SetKnockout(IntPtr hXGroup, ushort value);

		/// <summary>
		/// This property controls or returns whether the group is a knockout group.
		/// </summary>
		public bool Knockout
		{
			get
			{
				bool retVal = false;
				try
				{
					retVal = CPDEXGroup_GetKnockout(C);
				}
				catch (Exception e)
				{
					PB(e);
				}
				return retVal;
			}
			set
			{
				try
				{
					// Uses the same ushort conversion as Isolated.
					CPDEXGroup_SetKnockout(C,ImGearPDF.Z(value));
				}
				catch (Exception e)
				{
					PB(e);
				}
			}
		}

		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr CPDEXGroup_Create(IntPtr hDocument, ImGearPDEXGroupCreateFlags options);

		/// <summary>
		/// Constructs a transparency group dictionary.
		/// </summary>
		/// <param name="document"> The document this transparency group relates to. </param>
		/// <param name="options">Describes specific properties of the transparency group.</param>
		public ImGearPDEXGroup(ImGearPDFDocument document, ImGearPDEXGroupCreateFlags options)
		{
			try
			{
				// The native side takes the document's handle from its CB member, so the document
				// must be non-null.
				C = CPDEXGroup_Create(document.CB.EH, options);
			}
			catch (Exception e)
			{
				PB(e);
			}
		}

		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr CPDEXGroup_AcquireColorSpace(IntPtr hXGroup);

		/// <summary>
		/// Returns the group's color space.
		/// </summary>
		/// <returns> The group's color space, null otherwise. </returns>
		public ImGearPDEColorSpace GetColorSpace()
		{
			ImGearPDEColorSpace retVal = null;
			try
			{
				// The documented null does not occur; a wrapper is created around any returned
				// handle.
				retVal = new ImGearPDEColorSpace(CPDEXGroup_AcquireColorSpace(C));
			}
			catch (Exception e)
			{
				PB(e);
			}
			return retVal;
		}

		[DllImport("igPDF20nu.dll")]
		private static extern void CPDEXGroup_SetColorSpace(IntPtr hXGroup, IntPtr hColorSpaceObj);

		/// <summary>
		/// The SetColorSpace method sets the group's color space.
		/// </summary>
		/// <param name="colorSpace"> The group's color space. </param>
		public void SetColorSpace(ImGearPDEColorSpace colorSpace)
		{
			try
			{
				CPDEXGroup_SetColorSpace(C,colorSpace.C);
			}
			catch (Exception e)
			{
				PB(e);
			}
		}

		/// <summary>
		/// Wraps an existing native handle without creating a new group.
		/// </summary>
		internal ImGearPDEXGroup(IntPtr pHandle)
		{
			C = pHandle;
		}
	}
}
