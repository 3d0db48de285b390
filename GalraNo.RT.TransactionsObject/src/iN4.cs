/*
 * COM-visible contract for the geographic location segment, with its seven string elements and the
 * element list; the XML property is not declared here.
 */
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace GalraNo.RT.TransactionsObject
{
	[ComVisible(true)]
	public interface iN4
	{
		string CityName
		{
			get;
			set;
		}
		string StateOrProvinceCode
		{
			get;
			set;
		}
		string ZipOrPostalCode
		{
			get;
			set;
		}
		string CountryCode
		{
			get;
			set;
		}
		string LocationQualifier
		{
			get;
			set;
		}
		string LocationIdentifier
		{
			get;
			set;
		}
		string CountrySubdivisionCode
		{
			get;
			set;
		}
        List<string> DataElements { get; }
	}
}
