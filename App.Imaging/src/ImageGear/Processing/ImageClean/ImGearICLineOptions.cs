namespace ImageGear.Processing.ImageClean
{
	/// <summary>
	/// <para>The ImGearICLineOptions class is a container for the options that are
	/// used to remove the lines from a document page.</para>
	/// </summary>
	/// <example>
	/// <code source="Examples\Processing\Advanced\CSharp\RemoveLines\RemoveLines.cs" region="ImGearICLine" lang="CS" title="How to remove lines from specific areas of a document" />
	/// <code source="Examples\Processing\Advanced\VBNET\RemoveLines\RemoveLines.vb" region="ImGearICLine" lang="VB" title="How to remove lines from specific areas of a document" />
	/// </example>
	/// <seealso cref="ImGearIC.RemoveLines"/>
	public sealed class ImGearICLineOptions
	{
		/// <summary>
		/// The maximum width of a line that is about to be crossed.
		/// </summary>
		public double MaxWidth;
		/// <summary>
		/// The minimal length of a line plus a margin. The final length of a line is calculated as 
		/// <c>L</c> = <c>MinLength</c> + width of line, where width of line is calculated with respect to
		/// <c>unit</c>
		/// </summary>
		/// <remarks>The length of the line may be not smaller than <c>MinLength</c> + <c>MaxWidth</c>.</remarks>
		public double MinLength;
		/// <summary>
		/// Lines with breaks longer than <c>MaxBreak</c> will not be removed. If set to '-1' breaks
		/// are ignored.
		/// </summary>
		public double MaxBreak;
		/// <summary>
		/// The units that <c>MaxWidth</c>, <c>MinLength</c> and <c>MaxBreak</c> specify.
		/// </summary>
		public ImGearICUnits Unit;
		/// <summary>
		/// The direction of lines being removed — horizontal, vertical or both.
		/// </summary>
		public ImGearICDirection Direction;

		/// <summary>
		/// <para>The ICLineOptions class constructor. It initializes the structure members
		/// to their default values.</para>
		/// </summary>
		/// <code language="CPP">ImGearICLineOptions defaultOptions;</code>
		/// <code language="CS">ImGearICLineOptions defaultOptions = new ImGearICLineOptions();</code>  
		/// <code language="VB">Dim defaultOptions As New ImGearICLineOptions()</code>
		public ImGearICLineOptions()
		{
			// All three lengths below are in millimetres unless the unit is changed.
			Unit = ImGearICUnits.MM;
			// A break of up to 1 unit along a line is tolerated; -1 would ignore breaks entirely.
			MaxBreak = 1;
			MaxWidth = 1;
			Direction = ImGearICDirection.HORIZONTAL;
			// With MaxWidth 1 and MinLength 10, a line must span at least 11 units to be removed.
			MinLength = 10;
		}
	}
}
