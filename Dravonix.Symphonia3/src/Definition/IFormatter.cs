/*
 * Converts field strings to and from integers or doubles, and checks whether a string is valid.
 */
namespace Dravonix.Symphonia3.Definition
{
	internal interface IFormatter
	{
		int FormatValueAsInteger( string sValue );
		double FormatValueAsDouble( string sValue );
		string FormatInteger( int iValue );
		string FormatDouble( double dValue );
		bool IsValid( string sValue );
	}
}
