/*
 * Concrete mapper that keeps every identity conversion of CoordinateMapper unchanged.
 */
namespace App.Annotations
{
	class DefaultCoordinateMapper : CoordinateMapper
	{
		public DefaultCoordinateMapper(IDrawSurface surface) : base(surface)
		{
		}		
	}
}
