/*
 * COM-visible contract for the language segment. Because LUI declares ClassInterfaceType.None, COM
 * clients reach its five elements and DataElements through this interface rather than a generated
 * class interface.
 */
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace GalraNo.RT.TransactionsObject
{
	[ComVisible(true)]
	public interface iLUI
	{
		string Qualifier
		{
			get;
			set;
		}
		string Code
		{
			get;
			set;
		}
		string Description
		{
			get;
			set;
		}
		string UseIndicator
		{
			get;
			set;
		}
		string ProficiencyIndicator
		{
			get;
			set;
		}
        List<string> DataElements { get; }
	}
}
