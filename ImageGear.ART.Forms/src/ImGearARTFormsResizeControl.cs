/*
 * Declares interaction areas and resize handle kinds: four edges, four corners and a point.
 */
using System.Drawing;
using System.Windows.Forms;

using ImageGear.Core;

namespace ImageGear.ART.Forms {
	public enum ImGearARTInteractionArea { Device, Image, Unbound };

	public enum ImGearARTFormsResizeType {
		West,
		East,
		North,
		South,
		NorthWest,
		SouthWest,
		NorthEast,
		SouthEast,
		Point
	}
}
