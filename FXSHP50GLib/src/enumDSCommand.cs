/*
 * Eight int-backed constants, from DSC_None at 0 through DSC_CloseDirectSound at 7.
 */
namespace FXSHP50GLib
{
    public enum enumDSCommand
    {
        DSC_None,
        DSC_OpenDirectSound,
        DSC_OpenChannel,
        DSC_PlayChannel,
        DSC_StopChannel,
        DSC_CloseChannel,
        DSC_CloseAllChannels,
        DSC_CloseDirectSound
    }
}
