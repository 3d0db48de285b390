using System;
using System.Windows.Forms;

namespace ImageGear.ART.Forms
{
	/// <summary>
	/// Provides data for mouse events that occur over a mark.
	/// </summary>
	public class ImGearARTFormsMouseEventArgs : EventArgs
	{
		internal ImGearARTFormsMouseEventArgs(ImGearARTMark mark, MouseEventArgs args)
		{
			this.mark = mark;
			this.eventData = args;
		}

		/// <summary>
		/// Current mark under cursor.
		/// </summary>
		public ImGearARTMark Mark
		{
			get {return this.mark;}
		}

		/// <summary>
		/// Mouse event data.
		/// </summary>
		public MouseEventArgs EventData
		{
			get {return this.eventData;}
		}

		#region Members

		private ImGearARTMark mark;
		private MouseEventArgs eventData;
	
		#endregion Members
	}
}
