using ImageGear.ART.Forms.Processors;
using ImageGear.Core;

namespace ImageGear.ART.Forms
{
	/// <summary>
	/// Information about a mark creation.
	/// </summary>
	public class ImGearARTFormsPreviewData
	{
		/// <summary>
		/// The graphics and annotator are fixed at construction; only CustomData may be replaced
		/// later by a controller.
		/// </summary>
		internal ImGearARTFormsPreviewData(System.Drawing.Graphics graphics, ImGearARTForms annotator, object customData)
		{
			Graphics = graphics;
			Annotator = annotator;
			CustomData = customData;
		}

		/// <summary>
		/// Gets the graphics.
		/// </summary>
		/// <value>The graphics.</value>
		public System.Drawing.Graphics Graphics
		{
			get;
			private set;
		}

		public ImGearARTForms Annotator
		{
			get;
			private set;
		}

		public object CustomData
		{
			get;
			set;
		}
	}
}
