using System;
using System.Text;
using System.Runtime.InteropServices;
using ImageGear.Core;

namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// A Bookmark identifies a link to a location in the PDF document 
	/// or sets actions (for example, linking to an external URL).
	/// </summary>
	public sealed class ImGearPDFBookmark : ImGearPDFObject
	{
		/// <summary>
		/// The CPDBookmark_GetCount method returns the count of open/close
		/// mechanisms (PDF specification data member) in a bookmark.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <returns>Number of children sub trees</returns>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDBookmark_GetCount")]
		private static extern int
		CPDBookmark_GetCount(IntPtr objPtr);
		/// <summary>
		/// The CPDBookmark_GetFlags method returns the flags (PDF specification 
		/// data member) in a bookmark.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <returns>Flags that set bookmark features</returns>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDBookmark_GetFlags")]
		private static extern ImGearPDFBookmarkFlags
		CPDBookmark_GetFlags(IntPtr objPtr);
		/// <summary>
		/// The CPDBookmark_SetFlags method sets the flags (PDF specification 
		/// data member) in a bookmark.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <param name="flags">(I) Set bookmark features</param>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDBookmark_SetFlags")]
		private static extern void
		CPDBookmark_SetFlags(IntPtr objPtr, ImGearPDFBookmarkFlags flags);
		/// <summary>
		/// The CPDBookmark_GetIndent method returns the indentation level
		/// of a bookmark in a bookmark tree.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <returns>The calculated indentation level</returns>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDBookmark_GetIndent")]
		private static extern int
		CPDBookmark_GetIndent(IntPtr objPtr);
		/// <summary>
		/// The CPDBookmark_GetTitle method returns bookmark title.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <param name="buf">(O) Bookmark title retrieved by this function</param>
		/// <param name="count">(I) The maximum number of characters to store in the buffer</param>
		/// <returns>The length of the copied string</returns>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDBookmark_GetTitle")]
		private static extern int
		CPDBookmark_GetTitle(IntPtr objPtr, 
		[MarshalAs(UnmanagedType.LPStr)]StringBuilder buf, int count);
		/// <summary>
		/// The CPDBookmark_SetTitle method sets new bookmark title.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <param name="str">(I) Bookmark new title</param>
		/// <param name="count">(I) The number of characters in the bookmark title</param>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDBookmark_SetTitle")]
		private static extern void
		CPDBookmark_SetTitle(IntPtr objPtr, 
		[MarshalAs(UnmanagedType.LPStr)]string str, int count);
		/// <summary>
		/// The CPDBookmark_HasChildren method returns whether a
		/// bookmark has children.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <returns>
		/// This method returns true if a bookmark has children. Otherwise,
		/// it returns false.
		/// </returns>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDBookmark_HasChildren")]
		private static extern bool
		CPDBookmark_HasChildren(IntPtr objPtr);
		/// <summary>
		/// The CPDBookmark_IsOpen method returns whether a bookmark
		/// is open.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <returns>
		/// This method returns true if the bookmark is open. Otherwise,
		/// it returns false.
		/// </returns>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDBookmark_IsOpen")]
		private static extern bool
		CPDBookmark_IsOpen(IntPtr objPtr);
		/// <summary>
		/// The CPDBookmark_SetOpen method sets whether a bookmark is open.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <param name="bState">(I) Open state</param>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDBookmark_SetOpen")]
		private static extern void
		CPDBookmark_SetOpen(IntPtr objPtr, 
		[MarshalAs (UnmanagedType.Bool)] bool bState);
		/// <summary>
		/// The CPDBookmark_Delete method deletes a bookmark.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDBookmark_Delete")]
		private static extern void
		CPDBookmark_Delete(IntPtr objPtr);
		/// <summary>
		/// The CPDBookmark_AddChild method adds a bookmark as a child to the
		/// current bookmark.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <param name="childPtr">(I) Handle to child</param>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDBookmark_AddChild")]
		private static extern void
		CPDBookmark_AddChild(IntPtr objPtr, IntPtr childPtr);
		/// <summary>
		/// The CPDBookmark_AddNewChild method adds a bookmark as a child to the current
		/// bookmark with the specified text.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <param name="text">(I) Display string for bookmark</param>
		/// <returns>Handle to new bookmark</returns>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDBookmark_AddNewChild")]
		private static extern IntPtr
		CPDBookmark_AddNewChild(IntPtr objPtr, 
		[MarshalAs (UnmanagedType.LPStr)]string text);
		/// <summary>
		/// The CPDBookmark_AddNewSibling method adds a bookmark as a sibling to
		/// the current bookmark with the specified text.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <param name="text">(I) Display string for bookmark</param>
		/// <returns>Handle to new bookmark</returns>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDBookmark_AddNewSibling")]
		private static extern IntPtr
		CPDBookmark_AddNewSibling(IntPtr objPtr,
		[MarshalAs (UnmanagedType.LPStr)]string text);
		/// <summary>
		/// The CPDBookmark_AddNext method adds a bookmark as the next sibling
		/// of the current bookmark.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <param name="bookmarkPtr">(I) Pointer to the bookmark if the adding operation succeeds</param>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDBookmark_AddNext")]
		private static extern void
		CPDBookmark_AddNext(IntPtr objPtr, IntPtr bookmarkPtr);
		/// <summary>
		/// The CPDBookmark_AddPrev method adds a bookmark as the previous sibling
		/// of the current bookmark.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <param name="bookmarkPtr">(I) Handle to the bookmark if the adding operation succeeds</param>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDBookmark_AddPrev")]
		private static extern void
		CPDBookmark_AddPrev(IntPtr objPtr, IntPtr bookmarkPtr);
		/// <summary>
		/// The CPDBookmark_AddSubtree method adds a subtree of bookmarks (as a
		/// child) to the current bookmark. This function uses the source bookmark
		/// and its descendents to create a new tree of descendent bookmarks. The
		/// root of the new subtree is added as a child to the current bookmark. The
		/// subtree is created anchored at the specified sourceTitle such that
		/// subtree is the bookmark with the specified sourceTitle and its descendents.
		/// Following the function, you must call CPDBookmark_Unlink method to
		/// source bookmark to free it.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <param name="subTreePtr">(I) Handle to the root of the subtree to copy</param>
		/// <param name="sourceTitle">(I) Title of the subtree root</param>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDBookmark_AddSubtree")]
		private static extern void
		CPDBookmark_AddSubtree(IntPtr objPtr, IntPtr subTreePtr,
		[MarshalAs (UnmanagedType.LPStr)]string sourceTitle);
		/// <summary>
		/// The CPDBookmark_Remove method removes a bookmark from the document.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDBookmark_Remove")]
		private static extern void
		CPDBookmark_Remove(IntPtr objPtr);
		/// <summary>
		/// The CPDBookmark_GetAction method gets the action, a destination to
		/// which the bookmark refers, or an external URL (PDF specification data
		/// member). This method returns the action by value. For actions with
		/// URLs or named anchors, this method constructs a PDF destination to reflect
		/// the action, if possible. To determine if an action is URL-based, use the
		/// ImGearPDFDestination.Type property. If the type is PAGE_TOP, the action is
		/// URL-based, and the destination's  file name stores the URL.
		/// To get the action's file name, use the ImGearPDFAction.GetFileName method.
		/// The PDF destination can reflect any one of the following action types:
		/// - A document-relative page target
		/// - An external (cross-document) page target
		/// - A URL link for a Web page or mailto link
		/// - A named target.
		/// To determine which type of action this PDF destination represents, see
		/// the ImGearPDFDestination.Type property.
		/// You must free the action handle by calling
		/// ImGearPDFAction.Destroy method.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <returns>Handle of the action to return</returns>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDBookmark_GetAction")]
		private static extern IntPtr
		CPDBookmark_GetAction(IntPtr objPtr);
		/// <summary>
		/// The CPDBookmark_GetColor method returns the color of the bookmark's title.
		/// For more information, see Adobe PDF Reference, Third Edition
		/// (version 1.4), Section 8.2.2. Exceptions: Initialized to black
		/// if Color is not set. Default DeviceRGB color space.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <param name="colorPtr">(0) Color of the bookmark title, in the format
		///		defined by the IGPixel member structure</param>
		/// <returns>
		/// This method returns true if the bookmark color is successfully
		/// retrieved. Otherwise, it returns false.
		/// </returns>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDBookmark_GetColor")]
		private static extern bool
		CPDBookmark_GetColor(IntPtr objPtr, [In, Out] IGImgColor colorPtr);
		/// <summary>
		/// The CPDBookmark_SetColor method specifies the color of the bookmark's title.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <param name="colorPtr">(I) RGB color of the bookmark</param>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDBookmark_SetColor")]
		private static extern void
		CPDBookmark_SetColor(IntPtr objPtr, [In] IGImgColor colorPtr);
		/// <summary>
		/// The CPDBookmark_GetByTitle method searches for a bookmark title in the
		/// current bookmark tree or within max_depth deeper in the tree (exclusive
		/// of the current bookmark). This function sets the current bookmark to the
		/// first occurrence of the title.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <param name="title">(I) Title to find</param>
		/// <param name="len">(I) Number of characters in title</param>
		/// <param name="maxDepth">(I) Maximum depth below this bookmark to search</param>
		/// <returns>Returns the bookmark with the specified title</returns>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDBookmark_GetByTitle")]
		private static extern IntPtr
		CPDBookmark_GetByTitle(IntPtr objPtr, 
			[MarshalAs (UnmanagedType.LPStr)]string title, int len, int maxDepth);
		/// <summary>
		/// The CPDBookmark_GetFirstChild method returns the first child bookmark 
		/// of the current bookmark.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <returns>Returns pointer to the first child bookmark of the current bookmark</returns>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDBookmark_GetFirstChild")]
		private static extern IntPtr
		CPDBookmark_GetFirstChild(IntPtr objPtr);
		/// <summary>
		/// The CPDBookmark_GetLastChild method returns the last child bookmark of
		/// the current bookmark.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <returns>Returns pointer to the last child bookmark of the current bookmark</returns>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDBookmark_GetLastChild")]
		private static extern IntPtr
		CPDBookmark_GetLastChild(IntPtr objPtr);
		/// <summary>
		/// The CPDBookmark_GetNext method returns the next sibling bookmark
		/// after the current bookmark.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <returns>Returns pointer to the next sibling after the current bookmark</returns>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDBookmark_GetNext")]
		private static extern IntPtr
		CPDBookmark_GetNext(IntPtr objPtr);
		/// <summary>
		/// The CPDBookmark_GetParent method returns the parent bookmark of the
		/// current bookmark.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <returns>Returns pointer to the parent of the current bookmark</returns>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDBookmark_GetParent")]
		private static extern IntPtr
		CPDBookmark_GetParent(IntPtr objPtr);
		/// <summary>
		/// The CPDBookmark_GetPrev method returns the previous sibling bookmark
		/// before the current bookmark.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <returns>Returns pointer to the previous sibling bookmark of the current bookmark</returns>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDBookmark_GetPrev")]
		private static extern IntPtr
		CPDBookmark_GetPrev(IntPtr objPtr);
		/// <summary>
		/// The CPDBookmark_RemoveAction method removes an action from this
		/// bookmark. Use this method to remove outgoing links.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDBookmark_RemoveAction")]
		private static extern void
		CPDBookmark_RemoveAction(IntPtr objPtr);
		/// <summary>
		/// The CPDBookmark_SetAction method sets the action of a bookmark.
		/// To use an action to create outgoing links, action must be created
		/// as a Go To action.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <param name="actionPtr">(I) Handle to action. This can be one of the following:
		///		A document-relative page target, An external (cross-document) page target, or
		///		A URL link for a Web page or mailto link.</param> 
		[DllImport("igPDF20nu.dll", EntryPoint="CPDBookmark_SetAction")]
		private static extern void
		CPDBookmark_SetAction(IntPtr objPtr, IntPtr actionPtr);
		/// <summary>
		/// The CPDBookmark_Unlink method removes a bookmark from
		/// the bookmark tree. Following removal, the client is responsible
		/// for freeing the bookmark.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDBookmark_Unlink")]
		private static extern void
		CPDBookmark_Unlink(IntPtr objPtr);

		/// <summary>
		/// Constructs a new instance of ImGearPDFBookmark from 
		/// its object handle C++ pointer.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		internal ImGearPDFBookmark(IntPtr objPtr)
		{
			// Adopts the native bookmark handle without validation.
			objectPtr = objPtr;
		}

		/// <summary>
		/// Gets the count of open/close mechanisms in a bookmark.
		/// </summary>
		public int Count
		{
			get 
			{
				int cnt = 0;
				try 
				{
					cnt = CPDBookmark_GetCount(objectPtr);
				}
				catch(Exception e)
				{
					throw ImGearPDFErrorHandling.NativeExceptionManager(e);
				}
				return cnt;
			}
		}

		/// <summary>
		/// Gets and sets the flags in a bookmark.
		/// </summary>
		public ImGearPDFBookmarkFlags Flags
		{
			get 
			{
				// Zero is only a placeholder; a failed call rethrows, so it is never returned.
				ImGearPDFBookmarkFlags flags = 0;
				try 
				{
					flags = CPDBookmark_GetFlags(objectPtr);
				}
				catch(Exception e)
				{
					throw ImGearPDFErrorHandling.NativeExceptionManager(e);
				}
				return flags;
			}
			set 
			{
				try
				{
					CPDBookmark_SetFlags(objectPtr, value);
				}
				catch(Exception e)
				{
					throw ImGearPDFErrorHandling.NativeExceptionManager(e);
				}
			}
		}

		/// <summary>
		/// Gets the indentation level of a bookmark in a bookmark tree.
		/// </summary>
		public int Indent
		{
			get 
			{
				int indent = 0;
				try 
				{
					indent = CPDBookmark_GetIndent(objectPtr);
				}
				catch(Exception e)
				{
					throw ImGearPDFErrorHandling.NativeExceptionManager(e);
				}
				return indent;
			}
		}

		/// <summary>
		/// Gets and sets the title of the bookmark.
		/// </summary>
		public string Title
		{
			get 
			{
				StringBuilder buffer = null;
				try 
				{
					// First call with a null buffer and count 0 returns the title length without
					// copying anything.
					int cnt = CPDBookmark_GetTitle(objectPtr,null,0);
					// One extra slot is reserved for the terminating NUL; for example, a
					// 5-character title needs a capacity of 6.
					buffer = new StringBuilder("",cnt+1);
					// The returned length is not used; the builder contents up to the NUL form the
					// title.
					int len = CPDBookmark_GetTitle(objectPtr,buffer,cnt+1);
				}
				catch(Exception e)
				{
					throw ImGearPDFErrorHandling.NativeExceptionManager(e);
				}
				// This runs outside the try, but buffer is always set once both calls succeed, and
				// a failure rethrows before reaching it.
				return buffer.ToString();
			}
			set 
			{
				try 
				{
					// value must be non-null, since Length is read before the call; the count is
					// in UTF-16 characters while the string is marshalled as ANSI.
					CPDBookmark_SetTitle(objectPtr, value, value.Length);
				}
				catch(Exception e)
				{
					throw ImGearPDFErrorHandling.NativeExceptionManager(e);
				}
			}
		}

		/// <summary>
		/// Gets whether the bookmark has children.
		/// </summary>
		public bool HasChildren
		{
			get 
			{
				bool hasChildren = false;
				try 
				{
					hasChildren = CPDBookmark_HasChildren(objectPtr);
				}
				catch(Exception e)
				{
					throw ImGearPDFErrorHandling.NativeExceptionManager(e);
				}
				return hasChildren;
			}
		}

		/// <summary>
		/// Gets and sets whether the bookmark is open.
		/// </summary>
		public bool Open
		{
			get 
			{
				bool isOpen = false;
				try 
				{
					isOpen = CPDBookmark_IsOpen(objectPtr);
				}
				catch(Exception e)
				{
					throw ImGearPDFErrorHandling.NativeExceptionManager(e);
				}
				return isOpen;
			}
			set 
			{
				try
				{
					CPDBookmark_SetOpen(objectPtr, value);
				}
				catch(Exception e)
				{
					throw ImGearPDFErrorHandling.NativeExceptionManager(e);
				}
			}
		}

		/// <summary>
		/// Clean operations of bookmark object.
		/// </summary>
		internal override void Destroy ()
		{
			// Frees the native bookmark object when the base object cleans up.
			CPDBookmark_Delete(objectPtr);
		}

		/// <summary>
		/// Sets the bookmark as a child to the current bookmark.
		/// </summary>
		/// <param name="child">(I) Handle to child</param>
		public void AddChild(ImGearPDFBookmark child)
		{
			try
			{
				// child must be non-null; its handle is read before the native call.
				CPDBookmark_AddChild(this.objectPtr, child.objectPtr);
			}
			catch(Exception e)
			{
				throw ImGearPDFErrorHandling.NativeExceptionManager(e);
			}
		}

		/// <summary>
		/// Sets a bookmark as a child to the current bookmark with
		/// the specified text.
		/// </summary>
		/// <param name="text">(I) Display string for bookmark</param>
		/// <returns>Handle to new bookmark</returns>
		public ImGearPDFBookmark AddNewChild(string text)
		{
			ImGearPDFBookmark bookmark = null;
			try
			{
				// The returned handle is wrapped even when zero, so a failed add gives a bookmark
				// with a zero handle, not null.
				bookmark = new ImGearPDFBookmark(CPDBookmark_AddNewChild(this.objectPtr, text));
			}
			catch(Exception e)
			{
				throw ImGearPDFErrorHandling.NativeExceptionManager(e);
			}
			return bookmark;
		}

		/// <summary>
		/// Sets a bookmark as a sibling to the current bookmark with
		/// the specified text.
		/// </summary>
		/// <param name="text">(I) Display string for bookmark</param>
		/// <returns>Handle to new bookmark</returns>
		public ImGearPDFBookmark AddNewSibling(string text)
		{
			ImGearPDFBookmark bookmark = null;
			try
			{
				// As with AddNewChild, a zero handle is wrapped rather than turned into null.
				bookmark = new ImGearPDFBookmark(CPDBookmark_AddNewSibling(this.objectPtr, text));
			}
			catch(Exception e)
			{
				throw ImGearPDFErrorHandling.NativeExceptionManager(e);
			}
			return bookmark;
		}

		/// <summary>
		/// Sets a bookmark as the next sibling of the current bookmark.
		/// </summary>
		/// <param name="bookmark">(I) Pointer to the bookmark if the adding operation succeeds.</param> 
		public void AddNext(ImGearPDFBookmark bookmark)
		{
			try
			{
				// bookmark must be non-null; only its handle is passed.
				CPDBookmark_AddNext(this.objectPtr, bookmark.objectPtr);
			}
			catch(Exception e)
			{
				throw ImGearPDFErrorHandling.NativeExceptionManager(e);
			}
		}

		/// <summary>
		/// Sets a bookmark as the previous sibling of the current bookmark.
		/// </summary>
		/// <param name="bookmark">(I) Handle to the bookmark if the adding operation succeeds</param>
		public void AddPrev(ImGearPDFBookmark bookmark)
		{
			try
			{
				CPDBookmark_AddPrev(this.objectPtr, bookmark.objectPtr);
			}
			catch(Exception e)
			{
				throw ImGearPDFErrorHandling.NativeExceptionManager(e);
			}
		}

		/// <summary>
		/// Adds a subtree of bookmarks (as a child) to the current bookmark.
		/// This function uses the source bookmark and its decendents to create
		/// a new tree of descendent bookmarks. The root of the new subtree is
		/// added as a child to the current bookmark. The subtree is created anchored
		/// at the specified sourceTitle such that subtree is the bookmark with the
		/// specified sourceTitle and its descendents.
		/// </summary>
		/// <param name="subtree">(I) Handle to the root of the subtree to copy</param>
		/// <param name="sourceTitle">(I) Title of the subtree root</param>
		public void AddSubtree(ImGearPDFBookmark subtree, string sourceTitle)
		{
			try
			{
				// The native contract requires the source bookmark to be unlinked with Unlink
				// afterwards in order to free it.
				CPDBookmark_AddSubtree(this.objectPtr,subtree.objectPtr, sourceTitle);
			}
			catch(Exception e)
			{
				throw ImGearPDFErrorHandling.NativeExceptionManager(e);
			}
		}

		/// <summary>
		/// Removes a bookmark from the document.
		/// </summary>
		public void Remove()
		{
			try
			{
				// Remove deletes the bookmark from the document, whereas Unlink only detaches it
				// from the tree and leaves freeing to the caller.
				CPDBookmark_Remove(this.objectPtr);
			}
			catch(Exception e)
			{
				throw ImGearPDFErrorHandling.NativeExceptionManager(e);
			}
		}

		/// <summary>
		/// Gets the action, a destination to which the bookmark refers, or
		/// an external URL.
		/// </summary>
		/// <returns>An ImGearPDFAction object with the action</returns>
		public ImGearPDFAction GetAction()
		{
			ImGearPDFAction action = null;
			try
			{
				// The native contract hands the action back by value, and the caller frees it.
				IntPtr nativeObject = CPDBookmark_GetAction(this.objectPtr);
				// Zero means the bookmark has no action, and the method returns null.
				if(nativeObject != IntPtr.Zero)
				{
					action = new ImGearPDFAction(nativeObject);
				}
			}
			catch(Exception e)
			{
				throw ImGearPDFErrorHandling.NativeExceptionManager(e);
			}
			return action;
		}

		/// <summary>
		/// Returns the color of the bookmark's title.
		/// </summary>
		/// <returns>An ImGearPixel object with the color</returns>
		public ImGearPixel GetColor()
		{
			ImGearPixel color = null;

			try
			{
				// A fresh structure is filled in by the engine; per the native contract it comes
				// back black when no colour is set.
				IGImgColor ptrClr = new IGImgColor();
				// On a false return the colour stays null.
				if(CPDBookmark_GetColor(this.objectPtr,ptrClr) == true)
				{
					// The channel count decides how many components are copied; any other count
					// falls through and returns null.
					switch(ptrClr.cInCnt)
					{
						case IGImgImport.cInGray:
							// 1 channel at 8 bits per channel for gray, then 3 for RGB and 4 for
							// CMYK.
							color = new ImGearPixel(1,8);
							color[0] = ptrClr.cColnts[0];
							break;
						case IGImgImport.cInRgb:
							color = new ImGearPixel(3,8);
							color[0] = ptrClr.cColnts[0];
							color[1] = ptrClr.cColnts[1];
							color[2] = ptrClr.cColnts[2];
							break;
						case IGImgImport.cInCmyk: 
							color = new ImGearPixel(4,8);
							color[0] = ptrClr.cColnts[0];
							color[1] = ptrClr.cColnts[1];
							color[2] = ptrClr.cColnts[2];
							color[3] = ptrClr.cColnts[3];
							break;
					}
				}
			}
			catch(Exception e)
			{
				throw ImGearPDFErrorHandling.NativeExceptionManager(e);
			}
			return color;
		}

		/// <summary>
		/// Sets the color of the bookmark's title.
		/// </summary>
		/// <param name="color">(I) RGB color of the bookmark</param>
		public void SetColor(ImGearPixel color)
		{
			try
			{
				IGImgColor ptrClr = new IGImgColor();
				// Channel counts other than 1, 3 or 4 copy nothing, so the default IGImgColor is
				// sent unchanged.
				switch(color.ChannelCount)
				{
					case 1:
						ptrClr.cColnts[0] = color[0];
						break;
					case 3:
						ptrClr.cColnts[0] = color[0];
						ptrClr.cColnts[1] = color[1];
						ptrClr.cColnts[2] = color[2];
						break;
					case 4:
						ptrClr.cColnts[0] = color[0];
						ptrClr.cColnts[1] = color[1];
						ptrClr.cColnts[2] = color[2];
						ptrClr.cColnts[3] = color[3];
						break;
				}
				CPDBookmark_SetColor(this.objectPtr,ptrClr);
			}
			catch(Exception e)
			{
				throw ImGearPDFErrorHandling.NativeExceptionManager(e);
			}
		}

		/// <summary>
		/// Searches for a bookmark title in the current bookmark tree or within
		/// max_depth deeper in the tree (exclusive of the current bookmark). This
		/// function sets the current bookmark to the first occurrence of the title.
		/// </summary>
		/// <param name="title">(I) Title to find</param>
		/// <param name="maxDepth">(I) Maximum depth below this bookmark to search</param>
		/// <returns>An ImGearPDFBookmark object with the bookmark corresponding to the specified parameters</returns>
		public ImGearPDFBookmark FindTitle(string title, int maxDepth)
		{
			ImGearPDFBookmark bookmark = null;
			try
			{
				// title must be non-null, and its Length is passed as the character count. The
				// native search also moves the current bookmark to the match.
				bookmark = new ImGearPDFBookmark(CPDBookmark_GetByTitle(this.objectPtr,title,title.Length,maxDepth));
				// Zero means the title was not found within maxDepth, and null is returned instead
				// of a wrapper around zero.
				if(bookmark.objectPtr == System.IntPtr.Zero)
				{
					bookmark = null;
				}
			}
			catch(Exception e)
			{
				throw ImGearPDFErrorHandling.NativeExceptionManager(e);
			}
			return bookmark;
		}
		
		/// <summary>
		/// Returns the first child bookmark of the current bookmark.
		/// </summary>
		/// <returns>An ImGearPDFBookmark object with the first child bookmark</returns>
		public ImGearPDFBookmark GetFirstChild()
		{
			ImGearPDFBookmark bookmark = null;
			try
			{
				// The navigation getters all return null at the edge of the tree: no child, no
				// sibling, or no parent at the root.
				IntPtr nativeObject = CPDBookmark_GetFirstChild(this.objectPtr);
				if(nativeObject != System.IntPtr.Zero)
				{
					bookmark = new ImGearPDFBookmark(nativeObject);
				}
			}
			catch(Exception e)
			{
				throw ImGearPDFErrorHandling.NativeExceptionManager(e);
			}
			return bookmark;
		}

		/// <summary>
		/// Returns the last child bookmark of the current bookmark.
		/// </summary>
		/// <returns>An ImGearPDFBookmark object with the last child bookmark</returns>
		public ImGearPDFBookmark GetLastChild()
		{
			ImGearPDFBookmark bookmark = null;
			try
			{
				IntPtr nativeObject = CPDBookmark_GetLastChild(this.objectPtr);
				if(nativeObject != System.IntPtr.Zero)
				{
					bookmark = new ImGearPDFBookmark(nativeObject);
				}
			}
			catch(Exception e)
			{
				throw ImGearPDFErrorHandling.NativeExceptionManager(e);
			}
			return bookmark;
		}

		/// <summary>
		/// Returns the next sibling bookmark after the current bookmark.
		/// </summary>
		/// <returns>An ImGearPDFBookmark object with the next sibling bookmark</returns>
		public ImGearPDFBookmark GetNext()
		{
			ImGearPDFBookmark bookmark = null;
			try
			{
				IntPtr nativeObject = CPDBookmark_GetNext(this.objectPtr);
				if(nativeObject != System.IntPtr.Zero)
				{
					bookmark = new ImGearPDFBookmark(nativeObject);
				}
			}
			catch(Exception e)
			{
				throw ImGearPDFErrorHandling.NativeExceptionManager(e);
			}
			return bookmark;
		}

		/// <summary>
		/// Returns the parent bookmark of the current bookmark.
		/// </summary>
		/// <returns>An ImGearPDFBookmark object with the parent bookmark</returns>
		public ImGearPDFBookmark GetParent()
		{
			ImGearPDFBookmark bookmark = null;
			try
			{
				IntPtr nativeObject = CPDBookmark_GetParent(this.objectPtr);
				if(nativeObject != System.IntPtr.Zero)
				{
					bookmark = new ImGearPDFBookmark(nativeObject);
				}
			}
			catch(Exception e)
			{
				throw ImGearPDFErrorHandling.NativeExceptionManager(e);
			}
			return bookmark;
		}

		/// <summary>
		/// Returns the previous sibling bookmark before the current bookmark.
		/// </summary>
		/// <returns>An ImGearPDFBookmark object with the preceding bookmark</returns>
		public ImGearPDFBookmark GetPrev()
		{
			ImGearPDFBookmark bookmark = null;
			try
			{
				IntPtr nativeObject = CPDBookmark_GetPrev(this.objectPtr);
				if(nativeObject != System.IntPtr.Zero)
				{
					bookmark = new ImGearPDFBookmark(nativeObject);
				}
			}
			catch(Exception e)
			{
				throw ImGearPDFErrorHandling.NativeExceptionManager(e);
			}
			return bookmark;
		}

		/// <summary>
		/// Removes an action from this bookmark.
		/// </summary>
		public void RemoveAction()
		{
			try
			{
				CPDBookmark_RemoveAction(this.objectPtr);
			}
			catch(Exception e)
			{
				throw ImGearPDFErrorHandling.NativeExceptionManager(e);
			}
		}

		/// <summary>
		/// Sets the action of a bookmark.
		/// To use an action to create out going links, action must be crated as Go To action.
		/// </summary>
		/// <param name="action">(I) Handle to action</param> 
		public void SetAction(ImGearPDFAction action)
		{
			try
			{
				// action must be non-null; for outgoing links the native contract requires a GoTo
				// action.
				CPDBookmark_SetAction(this.objectPtr, action.objectPtr);
			}
			catch(Exception e)
			{
				throw ImGearPDFErrorHandling.NativeExceptionManager(e);
			}
		}

		/// <summary>
		/// Removes a bookmark from the bookmark tree. Following removal, the
		/// client is responsible for freeing the bookmark.
		/// </summary>
		public void Unlink()
		{
			try
			{
				// After unlinking, the caller is responsible for freeing the bookmark, for example
				// through its cleanup.
				CPDBookmark_Unlink(this.objectPtr);
			}
			catch(Exception e)
			{
				throw ImGearPDFErrorHandling.NativeExceptionManager(e);
			}
		}
	}
}
