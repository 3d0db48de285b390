namespace ImageGear.Core
{
	///<summary>
	///Definition of a polygon as a set of points. 
	///</summary>
	public class ImGearPolygon : IImGearShape
	{
		/// <summary>
		/// Points of the polygon.
		/// </summary>
		public ImGearPoint[] Points;
	}
}
