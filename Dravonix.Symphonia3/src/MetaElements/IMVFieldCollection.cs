/*
 * Collection of field definitions whose fields can be read by position or by name.
 */
namespace Dravonix.Symphonia3.MetaElements
{
	/// <summary>
	/// Interface IMVFieldCollection
	/// </summary>
	internal interface IMVFieldCollection
	{
		int			FieldCount		{ get; }
		IMVField	GetField( int index );
		IMVField	GetField( string name );
	}
}
