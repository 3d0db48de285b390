using System;

namespace ImageGear.TWAIN
{
	/// <summary>
	/// Event args class for <see cref="ImGearTWAIN.BeforePage"/> event.
	/// </summary>
	public class ImGearTWAINBeforePageEventArgs : EventArgs
	{
		private readonly int _number;
		/// <summary>
		/// Starts false; a handler sets it to true to ask for scanning to stop.
		/// </summary>
		private bool _doCancel;

		/// <summary>
		/// Created only inside the library, so applications can read the page number but never set
		/// it.
		/// </summary>
		internal ImGearTWAINBeforePageEventArgs(int number)
		{
			_number = number;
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
