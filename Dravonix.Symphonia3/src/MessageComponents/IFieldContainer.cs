/*
 * Exposes the field definitions a container holds as a FieldDefn array.
 */
using Dravonix.Symphonia3.Definition;
using Dravonix.Symphonia3.MessageComponents;

namespace Dravonix.Symphonia3.MessageComponents
{
	/// <summary>
	/// IFieldContainer interface
	/// </summary>
	internal interface IFieldContainer
	{
		FieldDefn[]							Fields { get; }
	}
}
