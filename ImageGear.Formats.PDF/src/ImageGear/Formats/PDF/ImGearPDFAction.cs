using System;
using System.Text;
using System.Runtime.InteropServices;
namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Represents action that performs follow-up to interactive PDF command
	/// </summary>
	public sealed class ImGearPDFAction: ImGearPDFObject
	{
        /// <summary>
        /// The engine returns a type handle, which Type wraps as an atom.
        /// </summary>
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDAction_GetType")]
		private static extern IntPtr CPDAction_GetType(IntPtr action);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDAction_Create")]
        private static extern IntPtr CPDAction_Create(IntPtr cpdDocument, IntPtr type);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDAction_CreateFromDestination")]
        private static extern IntPtr CPDAction_CreateFromDestination(IntPtr cpdDoc, IntPtr dest, IntPtr doc);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDAction_CreateFromFileName")]
		private static extern IntPtr CPDAction_CreateFromFileName(IntPtr cpdDoc, IntPtr type, [MarshalAs(UnmanagedType.LPStr)]String FileName);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDAction_Delete")]
        private static extern void CPDAction_Delete(IntPtr action);

		[DllImport("IGPDF17nu.dll", EntryPoint = "CPDAction_GetDict")]
		private static extern IntPtr CPDAction_GetDict(IntPtr action);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDAction_GetDest")]
        private static extern IntPtr CPDAction_GetDest(IntPtr action);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDAction_GetFileSpec")]
        private static extern int CPDAction_GetFileSpec(IntPtr action, [MarshalAs(UnmanagedType.LPStr)]StringBuilder FileNameBuf, int bufSize);

		#region	Public Properties
		public  ImGearPDFAtom  Type																	
		{
			get																			
			{
				ImGearPDFAtom atom = null;
				try
				{
					// A zero handle means no type, and Type returns null.
					IntPtr lpObj  = CPDAction_GetType(m_obj);
					if(lpObj != IntPtr.Zero)
						atom = new ImGearPDFAtom(lpObj);
				}
				catch (Exception e)
				{
					// Throw the exception
					this.OnGearException(e);
				}
				return atom;
			}
		}
        #endregion
        #region	Constructors
        // wrap an existing object
        internal  ImGearPDFAction(IntPtr obj)
		{
			// save the object
			m_obj = obj;																	
        }
        /// <summary>
        /// Creates a new empty action in the specified document
        /// </summary>
        /// <param name="document">Parent document of the created object</param>
        /// <param name="type">Type of the action</param>
        public ImGearPDFAction(ImGearPDFDocument document, ImGearPDFAtom type)
        {
            try
            {
                // A null type is replaced by a default atom, so the native call always gets a
                // handle.
                if (type == null)
                    type = new ImGearPDFAtom();
                // Uses the document's inner PDF handle; the action belongs to that document.
                m_obj = CPDAction_Create(document.PDFDoc.m_obj, type.m_obj);
            }
            catch (Exception e)
            {
                // Throw the exception
                this.OnGearException(e);
            }
        }
        /// <summary>
        /// Creates GO-TO action to the specified destination in the given document
        /// </summary>
        /// <param name="document">The parent document for action object</param>
        /// <param name="destination">Destination to jump to</param>
        public ImGearPDFAction(ImGearPDFDocument document, ImGearPDFDestination destination)
        {
            try
            {
                // The same document handle is passed twice, once as owner and once as the target,
                // so the go-to stays inside this document.
                m_obj = CPDAction_CreateFromDestination(document.PDFDoc.m_obj, destination.m_obj, document.PDFDoc.m_obj);
            }
            catch (Exception e)
            {
                // Throw the exception
                this.OnGearException(e);
            }
        }
        /// <summary>
        /// Creates action of the specified type with the destination file name
        /// </summary>
        /// <param name="document">Parent document</param>
        /// <param name="type">Action type</param>
        /// <param name="fileName">Name of the destination file</param>
        public ImGearPDFAction(ImGearPDFDocument document, ImGearPDFAtom type, string fileName)
        {
            try
            {
                // A null type is replaced by a default atom, as in the type-only constructor.
                if (type == null)
                    type = new ImGearPDFAtom();
                // fileName goes to the engine as ANSI text.
                m_obj = CPDAction_CreateFromFileName(document.PDFDoc.m_obj, type.m_obj, fileName);
            }
            catch (Exception e)
            {
                // Throw the exception
                this.OnGearException(e);
            }
        }
		#endregion
		#region	C-interface
		/// <summary>
		/// Frees the native action, including ones returned by Bookmark.GetAction, since each
		/// wrapper owns its handle.
		/// </summary>
		internal override void ReleaseHandle()
		{
			// release internal object
			CPDAction_Delete(m_obj);														
        }	
		/// <summary>
		/// Returns the action elements dictionary.
		/// </summary>
		/// <returns>The action elements dictionary.</returns>
		public ImGearPDFBasDict GetDictionary()
		{
			ImGearPDFBasDict dict = null;
			try
			{
				// A zero handle means no dictionary, and null is returned.
				IntPtr lpObj = CPDAction_GetDict(m_obj);
				if(lpObj != IntPtr.Zero)
				{
					dict = new ImGearPDFBasDict(lpObj);
				}
			}
			catch (Exception e)
			{
				// Throw the exception
				this.OnGearException(e);
			}
			return dict;
		}
		/// <summary>
		/// Returns the action destination.
		/// </summary>
        /// <returns> A destination object. </returns>
		public  ImGearPDFDestination GetDestination()
		{
			ImGearPDFDestination dest = null;
			try
			{
				// A zero handle means no destination, as in an action that opens a file.
				IntPtr lpObj = CPDAction_GetDest(m_obj);
				if(lpObj != IntPtr.Zero)
				{
					dest = new ImGearPDFDestination(lpObj);
				}
			}
			catch (Exception e)
			{
				// Throw the exception
				this.OnGearException(e);
			}
			return dest;
		}
		/// <summary>
		/// Returns the destination filename, if present.
		/// </summary>
        /// <returns> The destination filename, or an empty string if the filename is not present. </returns>
		public String GetFileName()
		{
            StringBuilder sz = null;
			try
			{
                // Length query: a null buffer and size 0 return the needed character count.
                int len = CPDAction_GetFileSpec(m_obj, null, 0);
                // One extra slot is kept for the terminator; with no file spec the length should
                // be 0 and the result an empty string.
                sz = new StringBuilder("", len + 1);
				CPDAction_GetFileSpec(m_obj, sz, len + 1);
			}
			catch (Exception e)
			{
				// Throw the exception
				this.OnGearException(e);
			}
			// If the length query throws, sz is still null and this line throws outside the try.
			return sz.ToString();
		}
		#endregion														
	}
}
