using System;
using System.Runtime.InteropServices;
using ImageGear.Core;

namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// The Destination class identifies a destination of a link within the PDF 
	/// document as well as a destination of a link target for actions. There are
	/// two types of destinations: explicit and named. An explicit destination
	/// refers directly to a page. A named destination is a name defined at a 
	/// page location.
	/// </summary>
	public sealed class ImGearPDFDestination: ImGearPDFObject
	{
		/// <summary>
		/// The CPDDestination_GetExplicitAttrs method returns the destination's
		/// attributes. It is applicable only to explicit destinations. Use the
		/// CPDDestination_GetType method to determine the destination type. Pass
		/// in NULL for an attribute to ignore it.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <param name="pageNumber">(O) Page number</param>
		/// <param name="fitType">(O) Page view to use when you display the page
		///		(the fit type). For a description of the several fit types, see
		///		Adobe PDF Reference, Third Edition (version 1.4), Section 6.5.2.</param>
		/// <param name="rect">(O) Rectangle coordinates</param>
		/// <param name="zoom">(O) User interface zoom percentages</param>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDDestination_GetExplicitAttrs")]
		private static extern void 
		CPDDestination_GetExplicitAttrs(IntPtr objPtr, ref int pageNumber, 
			IntPtr fitType, IntPtr rect, IntPtr zoom);
		/// <summary>
		/// This overload of the same entry point exposes only the fit type as an out value; the
		/// zero arguments tell the engine to skip the other attributes.
		/// </summary>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDDestination_GetExplicitAttrs")]
		private static extern void
		CPDDestination_GetExplicitAttrs(IntPtr objPtr, IntPtr pageNumber, 
			ref IntPtr fitType, IntPtr rect, IntPtr zoom);
		/// <summary>
		/// This overload fetches only the zoom value, in the same way.
		/// </summary>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDDestination_GetExplicitAttrs")]
		private static extern void
		CPDDestination_GetExplicitAttrs(IntPtr objPtr, IntPtr pageNumber, 
			IntPtr fitType, IntPtr rect, ref int zoom);

		/// <summary>
		/// The CPDDestination_GetType method returns the type of a destination.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <returns>Types of destination of a link</returns>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDDestination_GetType")]
		private static extern ImGearPDFDestinationType 
		CPDDestination_GetType(IntPtr objPtr);
		/// <summary>
		/// The CPDDestination_Create method creates an explicit destination
		/// for a specified page. Any new explicit destination must be assigned to either
		/// a bookmark or page. The page parameter defines the destination page. The
		/// fitType and other parameters further define the destination.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <param name="pagePtr">(I) Page to which the destination belongs</param>
		/// <param name="fitType">(I) Determines how the page is to be displayed in the view</param>
		/// <param name="rect">(I) Size and location of the rectangle</param>
		/// <param name="zoom">(I) User interface zoom value</param>
		/// <param name="pageNumber">(I) Page number of the page the destination is targeting</param>
		/// <returns>Handle to the new destination</returns>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDDestination_Create")]
		private static extern IntPtr
		CPDDestination_Create(IntPtr objPtr, IntPtr pagePtr, 
			IntPtr fitType,	[In] ImGearPDFFixedRect rect, int zoom, int pageNumber);
		/// <summary>
		/// The CPDDestination_Delete method deletes a destination.
		/// </summary>
		/// <param name="objPtr">(I) Object handler</param>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDDestination_Delete")]
		private static extern void
		CPDDestination_Delete(IntPtr objPtr);
		/// <summary>
		/// The CPDDestination_Remove method removes a destination from the
		/// destination tree.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDDestination_Remove")]
		private static extern void
		CPDDestination_Remove(IntPtr objPtr);
		/// <summary>
		/// The CPDDestination_GetExplicitAttrs method returns the rectangle
		/// of an explicit destination.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <param name="pageNumber">(O) Page number. Pass NULL to ignore it</param>
		/// <param name="fitType">(O) Page view to use when you display the page
		///		(the fit type). For a description of the several fit types, see
		///		Adobe PDF Reference, Third Edition (version 1.4), Section 6.5.2.</param>
		/// <param name="rect">(O) Rectangle coordinates. Pass NULL to ignore it</param>
		/// <param name="val">(O) User interface zoom value. For PDF_FIT_REC type,
		///		it sets the zoom value in the user's view so that the entire rectangle
		///		is displayed. Pass NULL to ignore it</param>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDDestination_GetExplicitAttrs")]
		private static extern void
		CPDDestination_GetExplicitAttrs(IntPtr objPtr, IntPtr pageNumber, IntPtr fitType,
			[In, Out] ImGearPDFFixedRect rect, IntPtr val);
		/// <summary>
		/// The CPDDestination_GetNamedAttrs method returns the object name of
		/// a named destination.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <returns>Object instance that represents the name</returns>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDDestination_GetNamedAttrs")]
		private static extern IntPtr
		CPDDestination_GetNamedAttrs(IntPtr objPtr);
		/// <summary>
		/// The CPDDestination_Resolve method returns the destination for a
		/// named destination.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <param name="docPtr">(I) Documen object handle</param>
		/// <returns>Destination that represents the named destination
		/// whose name the resolution of the destination is to search for</returns>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDDestination_Resolve")]
		private static extern IntPtr
		CPDDestination_Resolve(IntPtr objPtr, IntPtr docPtr);
		

		/// <summary>
		/// Constructs a new instance of ImGearPDFDestination from 
		/// its object handle C++ pointer.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		internal ImGearPDFDestination(IntPtr objPtr) 
		{
			// Adopts the native destination handle without validation.
			objectPtr = objPtr;
		}

		/// <summary>
		/// Creates a new ImGearPDFDestination instance using the provided arguments.
		/// </summary>
		/// <param name="document">(I) Document's ImGearPDFDocument object</param>
		/// <param name="page">(I) Page in document</param>
		/// <param name="fitType">(I) Actions type ATOM</param>
		/// <param name="rect">(I) Rectangle associated with the destination</param>
		/// <param name="zoom">(I) User interface zoom value</param>
		/// <param name="pageNumber">(I) Page number of the page the destination is targeting</param>
		public ImGearPDFDestination(ImGearPDFDocument document, ImGearPDFPage page,
			ImGearPDFAtom fitType, ImGearPDFFixedRect rect, int zoom, int pageNumber)
		{
			try
			{
				// A null fit type becomes a default atom so a handle is always passed.
				if(fitType == null)
				{
					fitType = new ImGearPDFAtom();
				}
				// The document and page must be non-null; their native handles are read before the
				// call.
				objectPtr = CPDDestination_Create(document.DocumentObject.objectPtr, page.PageObject.objectPtr, 
					fitType.objectPtr, rect, zoom, pageNumber);
			}
			catch(Exception e)
			{
				throw ImGearPDFErrorHandling.NativeExceptionManager(e);
			}
		}

		/// <summary>
		/// Gets the page number of the page the destination is targeting.
		/// </summary>
		public int PageNumber
		{
			get 
			{
				int pageNumber = 0;
				try 
				{
					// Only the page number is requested; the three zero pointers tell the engine
					// to skip the other attributes. This applies only to explicit destinations.
					CPDDestination_GetExplicitAttrs(objectPtr, ref pageNumber, 
						IntPtr.Zero, IntPtr.Zero, IntPtr.Zero);
				}
				catch(Exception e)
				{
					throw ImGearPDFErrorHandling.NativeExceptionManager(e);
				}
				return pageNumber;
			}
		}

		/// <summary>
		/// Gets the page view to use when displaying the page (fit type).
		/// </summary>
		public ImGearPDFAtom FitType
		{
			get 
			{
				// A fresh atom receives the engine's handle through its objectPtr field, which is
				// passed by ref.
				ImGearPDFAtom fitType = new ImGearPDFAtom();
				try 
				{
					CPDDestination_GetExplicitAttrs(objectPtr, IntPtr.Zero, 
						ref fitType.objectPtr, IntPtr.Zero, IntPtr.Zero); 
				}
				catch(Exception e)
				{
					throw ImGearPDFErrorHandling.NativeExceptionManager(e);
				}
				return fitType;
			}
		}

		/// <summary>
		/// Gets the user interface zoom percentage value.
		/// </summary>
		public int Zoom
		{
			get 
			{
				int zoom = 0;
				try 
				{
					// The zoom is read alone, and the result is meaningful only for explicit
					// destinations.
					CPDDestination_GetExplicitAttrs(objectPtr, IntPtr.Zero, 
						IntPtr.Zero, IntPtr.Zero, ref zoom); 
				}
				catch(Exception e)
				{
					throw ImGearPDFErrorHandling.NativeExceptionManager(e);
				}
				return zoom;
			}
		}

		/// <summary>
		/// Gets the type of destination.
		/// </summary>
		public ImGearPDFDestinationType Type
		{
			get 
			{
				// INVALID is only a placeholder, since a failed call rethrows.
				ImGearPDFDestinationType type = ImGearPDFDestinationType.INVALID;
				try 
				{
					type = CPDDestination_GetType(objectPtr); 
				}
				catch(Exception e)
				{
					throw ImGearPDFErrorHandling.NativeExceptionManager(e);
				}
				return type;
			}
		}

		/// <summary>
		/// Destroy the destination.
		/// </summary>
		internal override void Destroy ()
		{
			// Frees the native destination; Remove only detaches it from the tree.
			CPDDestination_Delete(objectPtr);
		}

		/// <summary>
		/// Removes this destination from the destination tree.
		/// If this method returns successfully, the client is responsible
		/// for freeing this destination by calling Dispose method.
		/// </summary>
		public void Remove()
		{
			try
			{
				// After a successful Remove the caller must dispose this destination.
				CPDDestination_Remove(objectPtr);
			}
			catch(Exception e)
			{
				throw ImGearPDFErrorHandling.NativeExceptionManager(e);
			}
		}

		/// <summary>
		/// Gets the rectangle coordinates.
		/// </summary>
		/// <returns>An ImGearPDFFixedRect object with the rectangle coordinates</returns>
		public ImGearPDFFixedRect GetRect()
		{
			// The rectangle is passed as an In/Out structure, so the engine fills this instance
			// directly.
			ImGearPDFFixedRect rect = new ImGearPDFFixedRect();
			try 
			{
				CPDDestination_GetExplicitAttrs(objectPtr,
					IntPtr.Zero,IntPtr.Zero,rect,IntPtr.Zero);
			}
			catch(Exception e)
			{
				throw ImGearPDFErrorHandling.NativeExceptionManager(e);
			}
			return rect;
		}

		/// <summary>
		/// Gets the object name of the destination.
		/// </summary>
		/// <returns>An ImGearPDFBasObj object with the name</returns>
		public ImGearPDFBasObj GetName()
		{
			ImGearPDFBasObj name = null;
			try 
			{
				// Applicable to named destinations; how a zero result is wrapped is left to
				// BasObj.Create.
				name	= ImGearPDFBasObj.Create(
					CPDDestination_GetNamedAttrs(this.objectPtr)
					);
			}
			catch(Exception e)
			{
				throw ImGearPDFErrorHandling.NativeExceptionManager(e);
			}
			return name;
		}

		/// <summary>
		/// Resolves the destination for a named destination. This resolution
		/// occurs on the in-memory version of the document.
		/// </summary>
		/// <param name="document">(I) The ImGearPDFDocument object for active document</param>
		/// <returns>An ImGearPDFDestination object with the destination
		/// that represents the named destination whose name the resolution
		/// of the destination is to search for</returns>
		public ImGearPDFDestination Resolve(ImGearPDFDocument document)
		{
			ImGearPDFDestination destination = null;
			try
			{
				// The result is wrapped without a zero check, so a failed resolution yields a
				// destination with a zero handle, not null.
				destination = new ImGearPDFDestination(
					CPDDestination_Resolve(this.objectPtr, document.DocumentObject.objectPtr));
			}
			catch(Exception e)
			{
				throw ImGearPDFErrorHandling.NativeExceptionManager(e);
			}
			return destination;
		}
	}
}
