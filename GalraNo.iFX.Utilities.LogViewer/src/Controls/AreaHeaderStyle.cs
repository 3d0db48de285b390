/*
 * Two area header sizes, large and small, with Large numbered zero.
 */
namespace GalraNo.iFX.Utilities.LogViewer.Controls
{
    public enum AreaHeaderStyle
    {
        Large = 0,
        Small
    }
}
