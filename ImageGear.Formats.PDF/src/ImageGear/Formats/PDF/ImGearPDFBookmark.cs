using System;
using System.Text;
using ImageGear.Formats.PDF;
using System.Runtime.InteropServices;
using FileStorage;

namespace ImageGear.Formats.PDF
{
    /// <summary>
    /// ImGearPDFBookmark is the class that allow navigating through a document.
    /// </summary>
	public sealed class ImGearPDFBookmark: ImGearPDFObject
	{
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDBookmark_GetCount")]
		private static extern int CPDBookmark_GetCount(IntPtr bookmark);
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDBookmark_GetFlags")]
		private static extern ImGearPDFBookmarkFlags CPDBookmark_GetFlags(IntPtr bookmark);
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDBookmark_SetFlags")]
		private static extern void CPDBookmark_SetFlags(IntPtr bookmark, ImGearPDFBookmarkFlags flags);
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDBookmark_GetIndent")]
		private static extern int CPDBookmark_GetIndent(IntPtr bookmark);
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDBookmark_GetTitle")]
		private static extern int CPDBookmark_GetTitle(IntPtr bookmark, [MarshalAs(UnmanagedType.LPStr)]StringBuilder titleBuf, int titleSize);
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDBookmark_SetTitle")]
		private static extern void CPDBookmark_SetTitle(IntPtr bookmark,
			[MarshalAs(UnmanagedType.LPStr)]String title, int titleLenght);
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDBookmark_HasChildren")]
		private static extern bool CPDBookmark_HasChildren(IntPtr bookmark);
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDBookmark_IsOpen")]
		private static extern bool CPDBookmark_IsOpen(IntPtr bookmark);
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDBookmark_SetOpen")]
        private static extern void CPDBookmark_SetOpen(IntPtr bookmark, bool open);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDBookmark_Delete")]
        private static extern void CPDBookmark_Delete(IntPtr bookmark);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDBookmark_AddChild")]
        private static extern void CPDBookmark_AddChild(IntPtr bookmark, IntPtr child);
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDBookmark_AddNewChild")]
        private static extern IntPtr CPDBookmark_AddNewChild(IntPtr bookmark, [MarshalAs(UnmanagedType.LPStr)]String text);
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDBookmark_AddNewSibling")]
        private static extern IntPtr CPDBookmark_AddNewSibling(IntPtr bookmark, [MarshalAs(UnmanagedType.LPStr)]String text);
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDBookmark_AddNext")]
		private static extern void CPDBookmark_AddNext(IntPtr bookmark, IntPtr newOne);
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDBookmark_AddPrev")]
        private static extern void CPDBookmark_AddPrev(IntPtr bookmark, IntPtr newOne);
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDBookmark_AddSubtree")]
        private static extern void CPDBookmark_AddSubtree(IntPtr bookmark, IntPtr subtree, [MarshalAs(UnmanagedType.LPStr)]String sourceTitle);
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDBookmark_Remove")]
        private static extern void CPDBookmark_Remove(IntPtr bookmark);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDBookmark_GetAction")]
        private static extern IntPtr CPDBookmark_GetAction(IntPtr bookmark);
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDBookmark_GetColor")]
        private static extern bool CPDBookmark_GetColor(IntPtr bookmark, [In, Out] PdfColor color);
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDBookmark_SetColor")]
        private static extern void CPDBookmark_SetColor(IntPtr bookmark, [In] PdfColor color);
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDBookmark_GetByTitle")]
        private static extern IntPtr CPDBookmark_GetByTitle(IntPtr bookmark, [MarshalAs(UnmanagedType.LPStr)]String title, int titleLenght, int maxDepth);
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDBookmark_GetFirstChild")]
        private static extern IntPtr CPDBookmark_GetFirstChild(IntPtr bookmark);
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDBookmark_GetLastChild")]
        private static extern IntPtr CPDBookmark_GetLastChild(IntPtr bookmark);
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDBookmark_GetNext")]
        private static extern IntPtr CPDBookmark_GetNext(IntPtr bookmark);
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDBookmark_GetParent")]
        private static extern IntPtr CPDBookmark_GetParent(IntPtr bookmark);
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDBookmark_GetPrev")]
        private static extern IntPtr CPDBookmark_GetPrev(IntPtr bookmark);
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDBookmark_RemoveAction")]
        private static extern void CPDBookmark_RemoveAction(IntPtr bookmark);
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDBookmark_SetAction")]
        private static extern void CPDBookmark_SetAction(IntPtr bookmark, IntPtr action);
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDBookmark_Unlink")]
		private static extern void CPDBookmark_Unlink(IntPtr bookmark);

		#region	Public Properties
        /// <summary> 
        /// The number of open items in the subtree whose root is this bookmark.
        /// </summary>
		public  int Count																
		{
			get 																		
			{
				int i = 0;
				try
				{
					// Counts open items in the subtree, not all children, so closed branches add
					// nothing.
					i = CPDBookmark_GetCount(m_obj);
				}
				catch (Exception e)
				{
					// Throw the exception
					this.OnGearException(e);
				}
				return i;
			}
		}
        /// <summary>
        /// Various characteristics of the bookmark
        /// </summary>
		public  ImGearPDFBookmarkFlags Flags																
		{
			get 																		
			{
				// 0 is returned when the native call fails.
				ImGearPDFBookmarkFlags flags=0;
				try
				{
					flags = CPDBookmark_GetFlags(m_obj);
				}
				catch (Exception e)
				{
					// Throw the exception
					this.OnGearException(e);
				}
				return flags;
			}
			set 																		
			{
				try
				{
					CPDBookmark_SetFlags(m_obj, value);
				}
				catch (Exception e)
				{
					// Throw the exception
					this.OnGearException(e);
				}
			}
		}
        /// <summary>
        /// The indent level of the bookmark
        /// </summary>
		public  int Indent																
		{
			get 																		
			{
				int i = 0;
				try
				{
					// Stays 0 if the native call throws and the handler returns.
					i = CPDBookmark_GetIndent(m_obj);
				}
				catch (Exception e)
				{
					// Throw the exception
					this.OnGearException(e);
				}
				return i;
			}
		}
        /// <summary>
        /// The text of the bookmark
        /// </summary>
		public  String Title																
		{
			get 																		
			{
                StringBuilder sb = null;
				try
				{
                    // The first call, with a null buffer and size 0, returns only the title
                    // length.
                    int len = CPDBookmark_GetTitle(m_obj, null, 0);
                    // One extra slot is kept for the terminator the engine writes after len
                    // characters.
                    sb = new StringBuilder("", len + 1);
					CPDBookmark_GetTitle(m_obj, sb, len + 1);
				}
				catch (Exception e)
				{
					// Throw the exception
					this.OnGearException(e);
				}
				// If the first native call throws, sb is still null and this line throws
				// NullReferenceException outside the try.
				return sb.ToString();
			}
			set 																		
			{
				try
				{
					// value.Length counts UTF-16 characters, which equals the ANSI byte count only
					// for single-byte text; a null value throws, is caught and passed to the
					// handler.
					CPDBookmark_SetTitle(m_obj, value, value.Length);
				}
				catch (Exception e)
				{
					// Throw the exception
					this.OnGearException(e);
				}
			}
		}
        /// <summary>
		/// Indicates whether the bookmark has children.
        /// </summary>
		public  bool HasChildren														
		{
			get 																		
			{
				bool b = false;
				try
				{
					// Stays false if the native call throws and the handler returns.
					b = CPDBookmark_HasChildren(m_obj);
				}
				catch (Exception e)
				{
					// Throw the exception
					this.OnGearException(e);
				}
				return b;
			}
		}
        /// <summary>
        /// Determine whether the bookmark is open or not. When it is open, the children of the bookmark are visible.
        /// </summary>
		public  bool Open																
		{
			get 																		
			{
				bool b = false;
				try
				{
					// Stays false on failure, which reads the same as a closed bookmark.
					b = CPDBookmark_IsOpen(m_obj);
				}
				catch (Exception e)
				{
					// Throw the exception
					this.OnGearException(e);
				}
				return b;
			}
			set 																		
			{
				try
				{
					// Opening changes which children are visible, so it also affects Count on this
					// bookmark and its ancestors.
					CPDBookmark_SetOpen(m_obj, value);
				}
				catch (Exception e)
				{
					// Throw the exception
					this.OnGearException(e);
				}
			}
		}
		#endregion
        #region	Constructors
        // construction for common cases using already allocated com-object 
        internal  ImGearPDFBookmark(IntPtr obj)
		{
			// save the object
			m_obj = obj;																	
        }
		#endregion
		#region	C-interface
		/// <summary>
		/// Each wrapper frees its own native handle, so wrappers returned by navigation methods own
		/// separate handles.
		/// </summary>
		internal override void ReleaseHandle()
		{
			// release internal object
			CPDBookmark_Delete(m_obj);														
        }	
        /// <summary>
		/// Adds a child to the bookmark. If the bookmark already has children, the new child is added as the next sibling.
        /// </summary>
        /// <param name="child">The bookmark which should be added as a child.</param>
		public void AddChild(ImGearPDFBookmark child)
		{
			try
			{
				// child must be non-null; its handle is passed straight to the engine.
				CPDBookmark_AddChild(m_obj, child.m_obj);
			}
			catch (Exception e)
			{
				// Throw the exception
				this.OnGearException(e);
			}
		}
		/// <summary>
		/// Creates a new child for the bookmark and adds it.
		/// </summary>
		/// <param name="text">The title of the new bookmark.</param>
        /// <returns> The new bookmark object. </returns>
		public ImGearPDFBookmark AddNewChild(String text)
		{
            ImGearPDFBookmark nextBookmark = null;
			try
			{
				// The engine's handle is wrapped with no zero check, so a failed insert yields a
				// wrapper around a zero handle.
				nextBookmark = new ImGearPDFBookmark(CPDBookmark_AddNewChild(m_obj, text));
			}
			catch (Exception e)
			{
				// Throw the exception
				this.OnGearException(e);
			}
			return nextBookmark;
		}
		/// <summary>
		/// Creates a new sibling for the bookmark and inserts it after this bookmark.
		/// </summary>
		/// <param name="text">The title of the new bookmark.</param>
        /// <returns> The new bookmark object. </returns>
		public ImGearPDFBookmark AddNewSibling(String text)
		{
            ImGearPDFBookmark nextBookmark = null;
			try
			{
				// Same as AddNewChild: a zero handle is wrapped, not turned into null.
				nextBookmark = new ImGearPDFBookmark(CPDBookmark_AddNewSibling(m_obj, text));
			}
			catch (Exception e)
			{
				// Throw the exception
				this.OnGearException(e);
			}
			return nextBookmark;
		}
		/// <summary>
		/// Appends the bookmark to the hierarchy.
		/// </summary>
		/// <param name="bookmark">The bookmark which should be added.</param>
		public void AddNext(ImGearPDFBookmark bookmark)
		{
			try
			{
				// Inserts the given bookmark after this one; bookmark must be non-null.
				CPDBookmark_AddNext(m_obj, bookmark.m_obj);
			}
			catch (Exception e)
			{
				// Throw the exception
				this.OnGearException(e);
			}
		}
		/// <summary>
		/// Prepends the bookmark to the hierarchy.
		/// </summary>
		/// <param name="bookmark">The bookmark which should be added.</param>
		public void AddPrev(ImGearPDFBookmark bookmark)
		{
			try
			{
				// Inserts the given bookmark before this one; bookmark must be non-null.
				CPDBookmark_AddPrev(m_obj, bookmark.m_obj);
			}
			catch (Exception e)
			{
				// Throw the exception
				this.OnGearException(e);
			}
		}
		/// <summary>
		/// Adds a subtree to another one by the title of their bookmarks.
		/// </summary>
		/// <param name="subtree">The bookmark to add.</param>
		/// <param name="sourceTitle">The title of the destination bookmark.</param>
		public void AddSubtree(ImGearPDFBookmark subtree, string sourceTitle)
		{
			try
			{
				// sourceTitle goes to the engine as ANSI text.
				CPDBookmark_AddSubtree(m_obj, subtree.m_obj, sourceTitle);
			}
			catch (Exception e)
			{
				// Throw the exception
				this.OnGearException(e);
			}
		}
		/// <summary>
		/// Removes the bookmark from the hierarchy.
		/// </summary>
		public void Remove()
		{
			try
			{
				// Unlike Unlink, this removes the bookmark from the hierarchy without keeping it
				// for reuse.
				CPDBookmark_Remove(m_obj);
			}
			catch (Exception e)
			{
				// Throw the exception
				this.OnGearException(e);
			}
		}
		/// <summary>
		/// Returns the action of the bookmark.
		/// </summary>
        /// <returns> An action object. </returns>
		public ImGearPDFAction GetAction()
		{
			ImGearPDFAction action = null;
			try
			{
				// A bookmark with no action gives null rather than a wrapper around a zero handle.
				IntPtr action_ = CPDBookmark_GetAction(m_obj);
				if(action_ != IntPtr.Zero)
					action = new ImGearPDFAction(action_);
			}
			catch (Exception e)
			{
				// Throw the exception
				this.OnGearException(e);
			}
			return action;
		}
		/// <summary>
		/// Returns the color of the bookmark's text.
		/// </summary>
        /// <returns> A color object. </returns>
		public ImageGear.Core.ImGearPixel GetColor()
		{
            ImageGear.Core.ImGearPixel color = null;
			try
			{
				// Filled in place by the native call; when it returns false the result stays null.
				PdfColor dict = new PdfColor();
				if(CPDBookmark_GetColor(m_obj, dict) == true)
				{
					// Only gray, RGB and CMYK map to a pixel; any other colour space returns null.
					switch(dict.DictionaryType)
					{
						case IGPDFColorSpace.GRAY:
							// The channel count follows the colour space (1, 3 or 4) at 8 bits per
							// channel.
							color = new ImageGear.Core.ImGearPixel(1, 8);
                            color[0] = dict.Color[0];
							break;
						case IGPDFColorSpace.RGB:
							color = new ImageGear.Core.ImGearPixel(3, 8);
							color[0] = dict.Color[0];
							color[1] = dict.Color[1];
							color[2] = dict.Color[2];
							break;
						case IGPDFColorSpace.CMYK:
							color = new ImageGear.Core.ImGearPixel(4, 8);
							color[0] = dict.Color[0];
							color[1] = dict.Color[1];
							color[2] = dict.Color[2];
							color[3] = dict.Color[3];
							break;
					}
				}
			}
			catch (Exception e)
			{
				// Throw the exception
				this.OnGearException(e);
			}
			return color;
		}
		/// <summary>
		/// Sets the color of the bookmark's text.
		/// </summary>
		/// <param name="color">The color of the bookmark.</param>
		public void SetColor(ImageGear.Core.ImGearPixel color)
		{
			try
			{
				PdfColor dict = new PdfColor();
				// The channel count picks how many components are copied: 1 for gray, 3 for RGB, 4
				// for CMYK. Any other count sends a default PdfColor.
				switch(color.ChannelCount)
				{
					case 1:
						dict.Color[0] = color[0];
						break;
					case 3:
						dict.Color[0] = color[0];
						dict.Color[1] = color[1];
						dict.Color[2] = color[2];
						break;
					case 4:
						dict.Color[0] = color[0];
						dict.Color[1] = color[1];
						dict.Color[2] = color[2];
						dict.Color[3] = color[3];
						break;
				}
				// The engine gets the components only; no colour-space type is set on dict here.
				CPDBookmark_SetColor(m_obj, dict);
			}
			catch (Exception e)
			{
				// Throw the exception
				this.OnGearException(e);
			}
		}
		/// <summary>
		/// Finds a bookmark in the subtree by its title.
		/// </summary>
		/// <param name="title">The title of the bookmark to be found.</param>
		/// <param name="maxDepth">The maximum depth of search of the bookmark.</param>
        /// <returns> A bookmark object, or null in case of failure. </returns>
		public  ImGearPDFBookmark FindTitle(String title, int maxDepth)
		{
			ImGearPDFBookmark bookmark = null;
			try
			{
				// title.Length is a UTF-16 character count passed with ANSI text; a null title
				// throws, is caught and passed to the handler.
				bookmark = new ImGearPDFBookmark(CPDBookmark_GetByTitle(m_obj, title, title.Length, maxDepth));
				// A zero handle means no match, so the wrapper is dropped and null returned.
				if(bookmark.m_obj == IntPtr.Zero)
				{
					bookmark = null;
				}
			}
			catch (Exception e)
			{
				// Throw the exception
				this.OnGearException(e);
			}
			return bookmark;
		}
		/// <summary>
		/// Returns the first child of the bookmark.
		/// </summary>
        /// <returns> The first child of the bookmark, or null if the bookmark has no children. </returns>
		public  ImGearPDFBookmark GetFirstChild()
		{
			ImGearPDFBookmark bookmark = null;
			try
			{
				// A zero handle means no children, so the result stays null.
				IntPtr lpObj = CPDBookmark_GetFirstChild(m_obj);
				if(lpObj != IntPtr.Zero)
				{
					bookmark = new ImGearPDFBookmark(lpObj);
				}
			}
			catch (Exception e)
			{
				// Throw the exception
				this.OnGearException(e);
			}
			return bookmark;
		}
		/// <summary>
		/// Returns the last child of the bookmark.
		/// </summary>
		/// <returns>The last child of the bookmark, or null if the bookmark has no children.</returns>
		public  ImGearPDFBookmark GetLastChild()
		{
			ImGearPDFBookmark bookmark = null;
			try
			{
				// A zero handle means no children.
				IntPtr lpObj = CPDBookmark_GetLastChild(m_obj);
				if(lpObj != IntPtr.Zero)
					bookmark = new ImGearPDFBookmark(lpObj);
			}
			catch (Exception e)
			{
				// Throw the exception
				this.OnGearException(e);
			}
			return bookmark;
		}
		/// <summary>
		/// Returns the next sibling of the bookmark in the hierarchy.
		/// </summary>
		/// <returns>The next sibling of the bookmark in the hierarchy.</returns>
		public  ImGearPDFBookmark GetNext()
		{
			ImGearPDFBookmark bookmark = null;
			try
			{
				// A zero handle means this is the last sibling.
				IntPtr lpObj = CPDBookmark_GetNext(m_obj);
				if(lpObj != IntPtr.Zero)
					bookmark = new ImGearPDFBookmark(lpObj);
			}
			catch (Exception e)
			{
				// Throw the exception
				this.OnGearException(e);
			}
			return bookmark;
		}
		/// <summary>
		/// Returns the parent of the bookmark.
		/// </summary>
		/// <returns>The parent of the bookmark.</returns>
		public  ImGearPDFBookmark GetParent()
		{
			ImGearPDFBookmark bookmark = null;
			try
			{
				// A zero handle means there is no parent, as at the top of the tree.
				IntPtr lpObj = CPDBookmark_GetParent(m_obj);
				if(lpObj != IntPtr.Zero)
					bookmark = new ImGearPDFBookmark(lpObj);
			}
			catch (Exception e)
			{
				// Throw the exception
				this.OnGearException(e);
			}
			return bookmark;
		}
		/// <summary>
		/// Returns the previous sibling of the bookmark in the hierarchy.
		/// </summary>
		/// <returns>The previous sibling of the bookmark in the hierarchy.</returns>
		public  ImGearPDFBookmark GetPrev()
		{
			ImGearPDFBookmark bookmark = null;
			try
			{
				// A zero handle means this is the first sibling.
				IntPtr lpObj = CPDBookmark_GetPrev(m_obj);
				if(lpObj != IntPtr.Zero)
					bookmark = new ImGearPDFBookmark(lpObj);
			}
			catch (Exception e)
			{
				// Throw the exception
				this.OnGearException(e);
			}
			return bookmark;
		}
		/// <summary>
		/// Removes the bookmark's action.
		/// </summary>
		public void RemoveAction()
		{
			try
			{
				// Clears only the action; the bookmark stays in the tree.
				CPDBookmark_RemoveAction(m_obj);
			}
			catch (Exception e)
			{
				// Throw the exception
				this.OnGearException(e);
			}
		}
		/// <summary>
		/// Sets the new action of the bookmark.
		/// </summary>
		/// <param name="action">The action to assign to the bookmark.</param>
		public void SetAction(ImGearPDFAction action)
		{
			try
			{
				// action must be non-null; its handle is passed straight to the engine.
				CPDBookmark_SetAction(m_obj, action.m_obj);
			}
			catch (Exception e)
			{
				// Throw the exception
				this.OnGearException(e);
			}
		}
	
		/// <summary>
		/// Removes the bookmark from the hierarchy, but doesn't delete it.
		/// </summary>
		public void Unlink()
		{
			try
			{
				// The native bookmark stays alive, so it can be inserted again with AddNext,
				// AddPrev or AddChild.
				CPDBookmark_Unlink(m_obj);
			}
			catch (Exception e)
			{
				// Throw the exception
				this.OnGearException(e);
			}

		}
		#endregion														
	}
}
