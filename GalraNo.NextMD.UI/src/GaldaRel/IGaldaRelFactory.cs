namespace GalraNo.GaldaRel
{
	/// <summary>
	/// Builds objects wired to the portal's services (session, database connection, the factory itself).
	/// The NextMD half names it INextMDFactory.
	/// </summary>
	internal interface IGaldaRelFactory
	{
		T CreateInstance<T>();
	}
}
