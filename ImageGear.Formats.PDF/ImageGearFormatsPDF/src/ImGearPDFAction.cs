using System;
using System.Text;
using System.Runtime.InteropServices;
using ImageGear.Core;

namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// The Action class identifies a valid PDF specification dictionary value.
	/// Actions enable you to link to a particular destination in the document,
	/// to a file, or to a Web page or mailto link.
	/// </summary>
	public sealed class ImGearPDFAction: ImGearPDFObject
	{
		/// <summary>
		/// The CPDAction_GetType method returns the type of the action.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <returns>Type of action</returns>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDAction_GetType")]
		private static extern IntPtr
		CPDAction_GetType(IntPtr objPtr);

		/// <summary>
		/// The CPDAction_Create method creates an action of the specified type.
		/// For GoTo actions, use the CPDAction_CreateFromDestination method.
		/// You must free the action handle by calling the ImGearPDFAction.Destroy method.
		/// </summary>
		/// <param name="docPtr">(I) Document object handle</param>
		/// <param name="type">(I) Action type</param>
		/// <returns>Action created</returns>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDAction_Create")]
		private static extern IntPtr
		CPDAction_Create(IntPtr docPtr, IntPtr type);
		/// <summary>
		/// The CPDAction_CreateFromDestination method creates a GoTo action.
		/// The action can refer to a location in the document, another document,
		/// or a named destination.
		/// You must free the action handle by calling the ImGearPDFAction.Destroy method.
		/// </summary>
		/// <param name="docPtr">(I) Document object handle</param>
		/// <param name="destPtr">(I) Destination handle that is the target of the action</param>
		/// <param name="sourcePtr">(I) Document object to which the action belongs, the source document</param>
		/// <returns>GoTo action</returns>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDAction_CreateFromDestination")]
		private static extern IntPtr
		CPDAction_CreateFromDestination(IntPtr docPtr, IntPtr destPtr, IntPtr sourcePtr);
		/// <summary>
		/// The CPDAction_CreateFromFileName method creates an action from
		/// the specified file name and type. You can define file names with
		///	relative paths.
		/// For GoTo actions, use the CPDAction_CreateFromDestination method.
		/// You must free the action handle by calling the ImGearPDFAction.Destroy method.
		/// </summary>
		/// <param name="docPtr">(I) Document object handle</param>
		/// <param name="type">(I) Action type</param>
		/// <param name="fileName">(I) File name (relative path is acceptable only for NAMED_FILE)</param>
		/// <returns>Action created</returns>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDAction_CreateFromFileName")]
		private static extern IntPtr
		CPDAction_CreateFromFileName(IntPtr docPtr, IntPtr type,
		[MarshalAs (UnmanagedType.LPStr)]string fileName);

		/// <summary>
		/// The CPDAction_Delete method deletes an action.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDAction_Delete")]
		private static extern void
		CPDAction_Delete(IntPtr objPtr);
		/// <summary>
		/// The CPDAction_GetDict method returns the Cos mapping of the action dictionary.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <returns>Corresponding Cos object</returns>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDAction_GetDict")]
		private static extern IntPtr
		CPDAction_GetDict(IntPtr objPtr);
		/// <summary>
		/// The CPDAction_GetDest method returns the destination for a GoTo action.
		/// This method returns the destination by value. You must free
		/// the destination handle by calling the ImGearPDFDestination.Dispose method.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <returns>Handle to destination of the GoTo action</returns>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDAction_GetDest")]
		private static extern IntPtr
		CPDAction_GetDest(IntPtr objPtr);

		/// <summary>
		/// The CPDAction_GetFileSpec method returns the file name for an external
		/// action. For more information about the file name, see Adobe PDF Reference,
		/// Third Edition (version 1.4), Section 6.5.5.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <param name="buf">(O) String buffer that receives the action's file name</param>
		/// <param name="count">(I) Maximum number of characters to store in the buffer, including the ending '\0'. 
		///								Set to 0 to query the action's length</param>
		/// <returns>File name for external action. If the count is 0, this method
		/// returns the action's length; otherwise, the function copies the file
		/// name into the string buffer and returns the number of elements copied.
		/// It returns 0 on failure.</returns>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDAction_GetFileSpec")]
		private static extern int
		CPDAction_GetFileSpec(IntPtr objPtr, 
			[MarshalAs (UnmanagedType.LPStr)] StringBuilder buf, int count);
		/// <summary>
		/// Constructs a new instance of ImGearPDFAction from 
		/// its object handle C++ pointer.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		internal ImGearPDFAction(IntPtr objPtr) 
		{
			// Adopts an existing native action handle.
			objectPtr = objPtr;
		}

		/// <summary>
		/// Creates a new ImGearPDFAction instance with the
		/// provided document and type.
		/// </summary>
		/// <param name="document">(I) Document's ImGearPDFDocument object</param>
		/// <param name="type">(I) Actions type ATOM</param>
		public ImGearPDFAction(ImGearPDFDocument document, ImGearPDFAtom type)
		{
			try
			{
				// A null type is replaced by a default-constructed atom so a handle can still be
				// passed to the engine.
				if(type == null)
				{
					type = new ImGearPDFAtom();
				}
				// The native contract says GoTo actions should be made with the destination
				// constructor, not this one.
				objectPtr = CPDAction_Create(document.DocumentObject.objectPtr, type.objectPtr);
			}
			catch(Exception e)
			{
				throw ImGearPDFErrorHandling.NativeExceptionManager(e);
			}
		}

		/// <summary>
		/// Creates a new ImGearPDFAction instance.
		/// Creates a GoTo action. The action can refer to a location in the document,
		/// another document, or a named destination.
		/// </summary>
		/// <param name="document">(I) Document's ImGearPDFDocument object</param>
		/// <param name="destination">(I) Destination ImGearPDFDestination object that is the target of the action</param>
		public ImGearPDFAction(ImGearPDFDocument document, ImGearPDFDestination destination)
		{
			try
			{
				// The same document handle is passed as both the owner and the source document, so
				// the action always belongs to the document it is created in.
				objectPtr = CPDAction_CreateFromDestination(document.DocumentObject.objectPtr, destination.objectPtr, document.DocumentObject.objectPtr);
			}
			catch(Exception e)
			{
				throw ImGearPDFErrorHandling.NativeExceptionManager(e);
			}
		}

		/// <summary>
		/// Creates a new ImGearPDFAction instance with the
		/// specified file name and type.
		/// </summary>
		/// <param name="document">(I) Document's ImGearPDFDocument object</param>
		/// <param name="type">(I) Actions type</param>
		/// <param name="fileName">(I) File name to attach to this action</param>
		public ImGearPDFAction(ImGearPDFDocument document, ImGearPDFAtom type, string fileName)
		{
			try
			{
				// A null type falls back to a default atom, as in the type-only constructor.
				if(type == null)
				{
					type = new ImGearPDFAtom();
				}
				// Only this path accepts a file name; relative paths are meaningful only for the
				// type that allows them.
				objectPtr = CPDAction_CreateFromFileName(document.DocumentObject.objectPtr, type.objectPtr,fileName);
			}
			catch(Exception e)
			{
				throw ImGearPDFErrorHandling.NativeExceptionManager(e);
			}
		}

		/// <summary>
		/// Gets the action type.
		/// </summary>
		public ImGearPDFAtom Type
		{
			get 
			{
				ImGearPDFAtom type = null;
				try 
				{
					IntPtr nativeObject = CPDAction_GetType(objectPtr);
					// Zero gives a null Type, not an empty atom.
					if(nativeObject != IntPtr.Zero)
					{
						type = new ImGearPDFAtom(nativeObject);
					}
				}
				catch(Exception e)
				{
					throw ImGearPDFErrorHandling.NativeExceptionManager(e);
				}
				return type;
			}
		}

		/// <summary>
		/// Clean action resources.
		/// </summary>
		internal override void Destroy ()
		{
			// Frees the native action; the native contract requires this for any action handed out
			// by value.
			CPDAction_Delete(objectPtr);
		}

		/// <summary>
		/// Returns the BasDict of an ImGearPDFAction object.
		/// The BasDict's underlying structure is a PDFDictionary.
		/// </summary>
		/// <returns>The base dictionary object that is a PDFDictionary</returns>
		public ImGearPDFBasDict GetDictionary()
		{
			ImGearPDFBasDict val = null;
			try
			{
				IntPtr nativeObject = CPDAction_GetDict(objectPtr);
				// Zero means there is no dictionary, and null is returned.
				if(nativeObject != IntPtr.Zero)
				{
					val = new ImGearPDFBasDict(nativeObject);
				}
			}
			catch(Exception e)
			{
				throw ImGearPDFErrorHandling.NativeExceptionManager(e);
			}
			return val;
		}

		/// <summary>
		/// Gets the destination (GoTo action) of the specified action.
		/// </summary>
		/// <returns>An ImGearPDFDestination object with the destination</returns>
		public ImGearPDFDestination GetDestination()
		{
			ImGearPDFDestination destination = null;
			try
			{
				// Per the native contract the destination comes back by value, and the caller
				// disposes it.
				IntPtr nativeObject = CPDAction_GetDest(this.objectPtr);
				if(nativeObject != IntPtr.Zero)
				{
					destination = new ImGearPDFDestination(nativeObject);
				}
			}
			catch(Exception e)
			{
				throw ImGearPDFErrorHandling.NativeExceptionManager(e);
			}
			return destination;
		}

		/// <summary>
		/// Gets the file name from the specified file system--based action.
		/// </summary>
		/// <returns>String with the specified file name</returns>
		public string GetFileName()
		{
			StringBuilder buf=null;
			try 
			{
				int cnt=0;
				// A failure while asking for the length is shown as a warning, not thrown, and cnt
				// stays 0.
				try {cnt = CPDAction_GetFileSpec(this.objectPtr,null,0);}
				catch(Exception){ImGearWarning.Show(ImGearErrorCodes.NOT_FOUND,StringTable.Get(332));}
				// 0 means a query failure or an empty name, and both lead to null.
				if(cnt>0)
				{
					// The capacity includes room for the terminating NUL; for example, a length of
					// 10 gives a capacity of 11.
					buf = new StringBuilder("", cnt+1);
					int len = CPDAction_GetFileSpec(this.objectPtr,buf, cnt+1);
				}
			}
			catch(Exception e)
			{
				throw ImGearPDFErrorHandling.NativeExceptionManager(e);
			}
			if(buf != null)
			{
				return buf.ToString();
			}
			// Null tells the caller there is no file name, distinct from an empty string.
			return null;
		}
	}
}
