/*
 * Signature of FileExists handlers; setting e.pnNoReplace returns that value to the caller.
 */
namespace AxH5ocxLib
{
    public delegate void _DHighEditEvents_FileExistsEventHandler(object sender, _DHighEditEvents_FileExistsEvent e);
}
