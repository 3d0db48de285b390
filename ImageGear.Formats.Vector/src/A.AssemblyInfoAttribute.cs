namespace A
{
	[System.AttributeUsage(System.AttributeTargets.Assembly)]
	public class AssemblyInfoAttribute : System.Attribute
	{
		/// <summary>
		/// The argument is accepted and discarded; the attribute keeps no state.
		/// </summary>
		public AssemblyInfoAttribute(string str)
		{
		} // ctor
	}; // class AssemblyInfoAttribute
} //namespace A
