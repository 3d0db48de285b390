/*
 * Names internal interaction actions: none, select, create, move and resize.
 */
namespace ImageGear.ART.Forms {
	internal enum ImGearARTFormsAction {
		NONE,
		SELECT,
		CREATE,
		BEGIN_MOVE,
		MOVE,
		RESIZE
	}
}
