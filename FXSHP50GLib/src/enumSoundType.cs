/*
 * Four int-backed constants, from ST_WaveAudio at 0 through ST_UserDefined at 3.
 */
namespace FXSHP50GLib
{
    public enum enumSoundType
    {
        ST_WaveAudio,
        ST_MIDISequencer,
        ST_DirectSound,
        ST_UserDefined
    }
}
