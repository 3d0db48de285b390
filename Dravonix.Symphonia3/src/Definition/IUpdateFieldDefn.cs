/*
 * Single-method callback that is handed a FieldDefn to process.
 */
namespace Dravonix.Symphonia3.Definition
{
	internal interface IUpdateFieldDefn
	{
		void processUpdate( FieldDefn field );
	}
}
