using System;
using System.Runtime.InteropServices;

namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// The ImGearPDEGroup class recursively contains a content stream of elements.
	/// </summary>
	public sealed class ImGearPDEGroup : ImGearPDEElement
	{
		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr CPDEGroup_Create();

		/// <summary>
		/// Constructs a group element.
		/// </summary>
		public ImGearPDEGroup()
		{
			// Creates an empty group; give it content with SetContent.
			try
			{
				C = CPDEGroup_Create();
			}
			catch (Exception e)
			{
				PB(e);
			}
		}

		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr CPDEGroup_GetContent(IntPtr hGroup);

		/// <summary>
		/// Returns the group's element content stream.
		/// </summary>
		/// <returns>The content stream of this group element, null if none. </returns>
		public ImGearPDEContent GetContent()
		{
			ImGearPDEContent retVal = null;
			try
			{
				// The documented null return does not happen here: a wrapper is always built
				// around the returned handle unless the call throws.
				retVal = new ImGearPDEContent(CPDEGroup_GetContent(C));
			}
			catch (Exception e)
			{
				PB(e);
			}
			return retVal;
		}

		[DllImport("igPDF20nu.dll")]
		private static extern void CPDEGroup_SetContent(IntPtr hGroup, IntPtr hContent);

		/// <summary>
		/// The SetContent method sets the content of the group and releases the ownership of the current content, if any.
		/// </summary>
		/// <param name="content"> The content stream of this group element. </param>
		public void SetContent(ImGearPDEContent content)
		{
			try
			{
				// A null content throws before the native call, and the exception goes to the
				// shared handler.
				CPDEGroup_SetContent(C,content.C);
			}
			catch (Exception e)
			{
				PB(e);
			}
		}

		/// <summary>
		/// Wraps an existing native handle without creating a new group.
		/// </summary>
		internal ImGearPDEGroup(IntPtr pHandle)
		{
			C = pHandle;
		}
	}
}
