using System;

using ImageGear.Core;

namespace ImageGear.TWAIN
{
	/// <summary>
	/// Event args class for <see cref="ImageGear.TWAIN.ImGearTWAIN.AfterPage"/> event.
	/// </summary>
	public class ImGearTWAINAfterPageEventArgs : EventArgs
	{
		private readonly int _number;
		/// <summary>
		/// Counts the current page as well, so a value of 1 means this is the last page expected.
		/// </summary>
		private readonly int _pendCount;
		private readonly ImGearPage _page;
		/// <summary>
		/// Starts false; a handler sets it to true to ask that no more pages be scanned.
		/// </summary>
		private bool _doCancel;

		/// <summary>
		/// Created only inside the library; the page is handed to handlers as received, and the
		/// args keep no copy of it.
		/// </summary>
		internal ImGearTWAINAfterPageEventArgs(int number, int pendCount, ImGearPage page)
		{
			_number = number;
			_pendCount = pendCount;
			_page = page;
		}

		/// <summary>
		/// Gets page number of current page being scanned.
		/// </summary>
		public int PageNumber
		{
			get 
			{ 
				return _number; 
			}
		}

		/// <summary>
		/// Gets a number of pages (including the current page) that will be scanned.
		/// </summary>
		public int PendCount
		{
			get 
			{ 
				return _pendCount; 
			}
		}

		/// <summary>
		/// Gets the page that has just been scanned.
		/// </summary>
		public ImGearPage Page
		{
			get 
			{
				return _page; 
			}
		}

		/// <summary>
		/// Gets or sets a flag indicating whether or not to cancel the scanning of the page.
		/// </summary>
		public bool CancelScanning
		{
			get
			{
				return _doCancel;				
			} 
			set 
			{
				_doCancel = value; 
			}
		}
	}
}
