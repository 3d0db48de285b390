namespace ImageGear.Processing.ImageClean
{
	/// <summary>
	/// <para>The ImGearICDotLineOptions class is a container for the options that are
	/// used to remove the dot lines from a document page.</para>
	/// </summary>
	/// <example>
	/// <code source="Examples\Processing\Advanced\CSharp\DotLines\DotLinesRemoval.cs" region="ImGearICDotLine" lang="CS" title="How to remove dot lines from a document" />
	/// <code source="Examples\Processing\Advanced\VBNET\DotLines\DotLinesRemoval.vb" region="ImGearICDotLine" lang="VB" title="How to remove dot lines from a document" />
	/// </example>
	/// <seealso cref="ImGearIC.RemoveDotLines"/>
	public sealed class ImGearICDotLineOptions
	{
		/// <summary>
		/// A lower limit on the diameter of a dot of the dot line. Connected components in the image having
		/// diameter less than <c>MinDiameter</c> will not be removed.
		/// </summary>
		public double MinDiameter;
		/// <summary>
		/// An upper limit on the diameter of a dot of the dot line. Connected components in the image having
		/// diameter greater than <c>MaxDiameter</c> will not be removed.
		/// </summary>
		public double MaxDiameter;
		/// <summary>
		/// The minimal number of dots which the dot line contains. Dot lines containing less dots will not
		/// be removed.
		/// </summary>
		public int MinNumber;
		/// <summary>
		/// The units that <c>MinDiameter</c> specifies.
		/// </summary>
		public ImGearICUnits Unit;
		/// <summary>
		/// The direction of the line — horizontal or vertical.
		/// </summary>
		public ImGearICDirection Direction;

		/// <summary>
		/// <para>The ImGearICDotLineOptions class constructor. It initializes the structure members
		/// to their default values.</para>
		/// </summary>
		/// <code language="cpp">ImGearICDotLineOptions defaultOptions;</code>
		/// <code language="cs">ImGearICDotLineOptions defaultOptions = new ImGearICDotLineOptions();</code>  
		/// <code language="vb">Dim defaultOptions As New ImGearICDotLineOptions()</code>
		public ImGearICDotLineOptions()
		{
			// Defaults are in millimetres, so dots from 1 to 3 mm across count as dots of a line.
			Unit = ImGearICUnits.MM;
			MinDiameter = 1;
			MaxDiameter = 3;
			Direction = ImGearICDirection.HORIZONTAL;
			// At least four such dots in a row are needed before a run is treated as a dotted
			// line.
			MinNumber = 4;
		}
	}
}
