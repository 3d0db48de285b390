namespace MSDN.Html.Editor
{
	/// <summary>
	/// Represents the vertical alignment of an image in an <see cref="HtmlEditor"/>.
	/// </summary>
	/// <remarks>Text alignment behaviors in <see cref="WebBrowser"/> controls differ from the desktop;  these values do not have
	///	an exact 1-1 correlation with desktop indicators.</remarks>
	public enum ImageAlignOption
	{
		/// <summary></summary>
		AbsBottom,

		/// <summary></summary>
		AbsMiddle,

		/// <summary></summary>
		Baseline, 

		/// <summary></summary>
		Bottom,

		/// <summary></summary>
		Left,

		/// <summary></summary>
		Middle,

		/// <summary></summary>
		Right,

		/// <summary></summary>
		TextTop,

		/// <summary></summary>
		Top
	}
}
