using System;
using ImageGear.Core;

namespace ImageGear.ART
{
	/// <summary>
	/// Supplies information about the ImGearARTMark.DroppedAttribute event.
	/// The DroppedAttributeEventArgs class exposes the underlying ART mark object
	///	and the dropped attribute data.
	/// </summary>
	/// <seealso cref="ImGearARTMark.DroppedAttribute"/>
	/// <seealso cref="ImGearARTBaseline"/>
	/// <seealso cref="ImGearARTCircle"/>
	/// <seealso cref="ImGearARTEllipse"/>
	/// <seealso cref="ImGearARTFreehand"/>
	/// <seealso cref="ImGearARTGroup"/>
	/// <seealso cref="ImGearARTHollowRectangle"/>
	/// <seealso cref="ImGearARTImagePattern"/>
	/// <seealso cref="ImGearARTLine"/>
	/// <seealso cref="ImGearARTOvalRectangle"/>
	/// <seealso cref="ImGearARTPath"/>
	/// <seealso cref="ImGearARTPentagon"/>
	/// <seealso cref="ImGearARTPolygon"/>
	/// <seealso cref="ImGearARTRectangle"/>
	/// <seealso cref="ImGearARTRightArrow"/>
	/// <seealso cref="ImGearARTTagAlongText"/>
	/// <seealso cref="ImGearARTTextLine"/>
	/// <seealso cref="ImGearARTTriangle"/>
	/// <seealso cref="ImGearARTUser"/>
	/// 
	public class ImGearARTDroppedAttributeEventArgs : EventArgs
	{
		ImGearARTMark	mark;
		string			attributeData;

		/// <summary>
		/// Only code inside the library can create these arguments; both values are stored
		/// unchanged and never checked for null.
		/// </summary>
		internal ImGearARTDroppedAttributeEventArgs(ImGearARTMark mark, string aData)
		{	
			this.mark = mark;
			this.attributeData = aData;
		}

		///<summary>
		/// Returns the underlying ART Mark object;
		///</summary>
		public ImGearARTMark Mark 
		{
			// This is the mark that raised the event, not a copy.
			get {return this.mark;}
		}

		/// <summary>
		/// The data that is associated with the dropped attribute.
		///</summary>
		public string AttributeData 
		{
			// Returned exactly as given to the constructor, so it may be null or empty.
			get { return attributeData;}
		}
	}
}
