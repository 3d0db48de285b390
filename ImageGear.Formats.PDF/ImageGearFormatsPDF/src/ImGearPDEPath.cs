using System;
using System.Runtime.InteropServices;

namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// ImGearPDEPath specifies a PDF path object that was loaded from a resource such as a file, buffer, or user data by <see cref="ImGearPDFDocument.LoadPage(int,ImGearPDELoadPageOptions)"/> or <see cref="ImGearPDFPage.GetElement(ImGearPDEDisplayOptions, ImGearPDFFixedRect)"/>
	/// </summary>
	/// <remarks>
	/// <para><b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
	/// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP.
	/// Please refer to Float.pdf guide for more details on ImageGear 2017<br />
	/// <br />
	/// This class only works if the PDF Extension is installed.</para></remarks>
	/// <seealso cref="ImGearPDEElement"/>
	public sealed class ImGearPDEPath : ImGearPDEElement
	{
		/// <summary>
		/// Entry points for path elements, each taking the native path handle first.
		/// </summary>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDEPath_GetPaintOp")]	
		private static extern ImGearPDEPathOpFlags iPDEPath_GetPaintOp(
			IntPtr	imPDFPath);

		[DllImport("igPDF20nu.dll", EntryPoint="CPDEPath_SetPaintOp")]	
		private static extern void iPDEPath_SetPaintOp(
			IntPtr	imPDFPath,
			ImGearPDEPathOpFlags op);

		[DllImport("igPDF20nu.dll", EntryPoint="CPDEPath_Create")]	
		private static extern IntPtr iPDEPath_Create();

		/// <summary>
		/// Every segment carries three points regardless of its type. Callers pass unused
		/// coordinates for segment types that need fewer points.
		/// </summary>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDEPath_AddSegment")]	
		private static extern void iPDEPath_AddSegment(
			IntPtr	imPDFPath,
			ImGearPDEPathElementType type,
			Int32	point1X,
			Int32	point1Y,
			Int32	point2X,
			Int32	point2Y,
			Int32	point3X,
			Int32	point3Y);

		/// <summary>
		/// The length here is measured in bytes, not elements. A null array with len 0 returns the
		/// byte size of the segment data.
		/// </summary>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDEPath_GetData")]	
		private static extern Int32 iPDEPath_GetData(
			IntPtr	imPDFPath,
			[MarshalAs(UnmanagedType.LPArray)] Int32[] data,
			Int32	len);

		/// <summary>
		/// Also takes a byte length, matching GetData.
		/// </summary>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDEPath_SetData")]	
		private static extern void iPDEPath_SetData(
			IntPtr	imPDFPath,
			[MarshalAs(UnmanagedType.LPArray)] Int32[] data,
			Int32	len);
		/// <summary>
		/// Wraps a native path handle that already exists, without calling the engine.
		/// </summary>
		internal ImGearPDEPath( IntPtr imPDFPath )
		{
			this.m_resource = imPDFPath;
		}

		/// <summary>
		/// Constructs a path instance. <br />
		/// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
		/// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP
		/// </summary>
		public ImGearPDEPath()
		{
			// If creation fails, the error is recorded and m_resource is left unset.
			try
			{
				this.m_resource = iPDEPath_Create();
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
		}

		/// <summary>
        /// <para>
        /// Gets or sets the paint-operator flag which tells how the path is to be rendered. <br />
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP</para>
		/// </summary>
		/// <returns>
        /// <para>
        /// A value that specifies the path's set of paint operators; otherwise, ImGearPDEPathOpFlags.INVISIBLE.</para>
        /// <para>
        /// May raise <see cref="ImGearPDFException"/>.</para>
        /// </returns>
		/// <seealso cref="ImGearPDEPathOpFlags"/>
		public ImGearPDEPathOpFlags PaintOp
		{
			get
			{
				// INVISIBLE is the fallback value returned when the native query throws.
				ImGearPDEPathOpFlags op = ImGearPDEPathOpFlags.INVISIBLE;
				try
				{
					op = iPDEPath_GetPaintOp(this.m_resource);
				}
				catch(Exception ex)
				{
					SetLastError(ex);
				}
				return op;
			}
			set
			{
				try
				{
					iPDEPath_SetPaintOp(this.m_resource, value);
				}
				catch(Exception ex)
				{
					SetLastError(ex);
				}
			}
		}


		/// <summary>
        /// <para>
        /// Adds a path segment specified by the points. </para>
        /// <para>
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP</para>
		/// </summary>
		/// <seealso cref="ImGearPDEPathElementType"/>
		public void AddSegment(ImGearPDEPathElementType segmentType, Int32 point1X, Int32 point1Y, Int32 point2X, Int32 point2Y, Int32 point3X, Int32 point3Y)
		{
			try
			{
				// All six coordinates are always sent. For example, a segment type needing one
				// point still passes point2 and point3 as placeholders.
				iPDEPath_AddSegment(this.m_resource, segmentType, point1X, point1Y, point2X, point2Y, point3X, point3Y);
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
		}

		/// <summary>
        /// <para>
        /// Gets the path segment data.</para>
        /// <para>
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP</para>
		/// </summary>
		/// <returns>
        /// <para>
		/// An Int32 array of path segment data.<br />
        /// </para>
        /// <para>
        /// May raise <see cref="ImGearPDFException"/>.</para>
        /// </returns>
		public Int32[] GetData()
		{
			Int32[] retVal = null;
			try
			{
				// This value is a byte count. For example, 24 bytes of segment data is 6 Int32
				// values.
				Int32 arraysize = iPDEPath_GetData(this.m_resource, null, 0);
				// Converts bytes to Int32 elements by dividing by 4, the size of Int32. For
				// example, arraysize 24 gives a 6-element array.
				retVal = new Int32[arraysize / 4];
				// The byte count is passed back unchanged as the capacity, since the engine
				// measures this buffer in bytes.
				Int32 len = iPDEPath_GetData(this.m_resource, retVal, arraysize);
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
			return retVal;
		}

		/// <summary>
        /// <para>
        /// Sets the path segment data. </para>
        /// <para>
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP</para>
		/// </summary>
		/// <param name="data">An Int32 array of path segment data. </param>
		public void SetData(Int32[] data)
		{
			try
			{
				// Converts the element count to bytes by multiplying by 4. For example, 6 values
				// become 24. data must not be null.
				iPDEPath_SetData(this.m_resource, data, data.Length * 4);
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
		}
	}
}
