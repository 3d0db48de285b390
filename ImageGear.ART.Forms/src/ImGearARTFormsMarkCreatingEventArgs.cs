using System;

using ImageGear.Core;

namespace ImageGear.ART.Forms
{
	/// <summary>
	/// Provides data for event 
	/// <see cref="ImGearARTViewer.MarkCreating"/>, 
	/// </summary>
	public class ImGearARTFormsMarkCreatingEventArgs : EventArgs
	{
		/// <summary>
		/// Initializes a new instance of <see cref="ImGearARTFormsMarkCreatingEventArgs"/>.
		/// </summary>
		/// <param name="mark">An instance of <see cref="ImGearARTMark"/> which will be created.</param>
		public ImGearARTFormsMarkCreatingEventArgs(ImGearARTMark mark)
		{
			this.mark = mark;			
		}

		/// <summary>
		/// Gets an instance of <see cref="ImGearARTMark"/> which will be created for now.
		/// </summary>
		public ImGearARTMark Mark
		{
			get
			{
				return this.mark;
			}
		}

		/// <summary>
		/// Gets or sets a value indicating whether the event should be processed.
		/// </summary>
		public bool Cancel
		{
			get
			{
				return this.cancel;
			}
			set
			{
				this.cancel = value;
			}
		}

		private ImGearARTMark	mark;
		private bool cancel;
	}		

}
