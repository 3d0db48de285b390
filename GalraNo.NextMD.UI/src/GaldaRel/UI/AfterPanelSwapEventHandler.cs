/*
 * Declares an internal handler taking a sender and AfterPanelSwapEventArgs.
 */
namespace GalraNo.GaldaRel.UI
{
	internal delegate void AfterPanelSwapEventHandler(object sender, AfterPanelSwapEventArgs e);
}
