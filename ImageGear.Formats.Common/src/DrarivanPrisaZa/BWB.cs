namespace DrarivanPrisaZa
{
	/// <summary>
	/// Holds no state or members; only an explicit parameterless constructor.
	/// </summary>
	internal class BWB
	{
		public BWB()
		{
		}
	} //	class BWB
}
