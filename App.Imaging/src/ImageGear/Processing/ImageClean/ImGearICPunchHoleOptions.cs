namespace ImageGear.Processing.ImageClean
{
	/// <summary>
	/// <para>The ImGearICPunchHoleOptions class is a container for the options that are
	/// used to remove the punch holes from a document page.</para>
	/// </summary>
	/// <example>
	/// <code source="Examples\Processing\Advanced\CSharp\PunchHoles\PunchHolesRemoval.cs" region="ImGearICPunchHole" lang="CS" title="How to remove punch holes from a document" />
	/// <code source="Examples\Processing\Advanced\VBNET\PunchHoles\PunchHolesRemoval.vb" region="ImGearICPunchHole" lang="VB" title="How to remove punch holes from a document" />
	/// </example>
	/// <seealso cref="ImGearIC.RemovePunchHoles"/>
	public sealed class ImGearICPunchHoleOptions
	{
		/// <summary>
		/// A lower limit on the diameter of a punch hole. Connected components in the image having
		/// diameter less than <c>MinDiameter</c> will not be removed.
		/// </summary>
		public double MinDiameter;
		/// <summary>
		/// An upper limit on the diameter of a punch hole. Connected components in the image having
		/// diameter greater than <c>MaxDiameter</c> will not be rempved.
		/// </summary>
		public double MaxDiameter;
		/// <summary>
		/// A lower limit on the aspect ratio of a punch hole. Connected components in the image having
		/// lower aspect ratio will not be removed.
		/// </summary>
		/// <remarks>
		/// The aspect ratio is calculated as width/height of a connected component.
		/// </remarks>
		public double MinAspect;
		/// <summary>
		/// An upper limit on the aspect ratio of a punch hole. Connected components in the image having
		/// higher aspect ratio will not be removed.
		/// </summary>
		/// <remarks>
		/// The aspect ratio is calculated as width/height of a connected component.
		/// </remarks>
		public double MaxAspect;
		/// <summary>
		/// Tthe accuracy, in percents, of the image comparison when punch hole detection.
		/// </summary>
		public int Accuracy;
		/// <summary>
		/// The units that <c>MinDiameter</c> and <c>MinAspect</c> specify. One can specify pixels or
		/// millimeters.
		/// </summary>
		public ImGearICUnits Unit;

		/// <summary>
		/// <para>The ImGearICPunchHoleOptions class constructor. It initializes the structure members
		/// to their default values.</para>
		/// </summary>
		/// <code language="CPP">ImGearICPunchHoleOptions defaultOptions;</code>
		/// <code language="CS">ImGearICPunchHoleOptions defaultOptions = new ImGearICPunchHoleOptions();</code>  
		/// <code language="VB">Dim defaultOptions As New ImGearICPunchHoleOptions()</code>
		public ImGearICPunchHoleOptions()
		{
			// Diameters default to millimetres, so the 4 to 8 range below is a physical size, and
			// its pixel size depends on the page resolution.
			Unit = ImGearICUnits.MM;
			Accuracy = 80;
			// An aspect window of 0.95 to 1.05 keeps only near-round components; a 10 by 11 pixel
			// blob has aspect about 0.91 and is kept on the page.
			MinAspect = 0.95;
			MaxAspect = 1.05;
			// Holes between 4 and 8 units across are removed by default; anything outside this
			// band stays.
			MinDiameter = 4;
			MaxDiameter = 8;
		}
	}
}
