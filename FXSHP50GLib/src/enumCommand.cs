/*
 * Eighteen int-backed constants numbered 0 to 17 in declaration order, with CMD_None as the
 * default.
 */
namespace FXSHP50GLib
{
    public enum enumCommand
    {
        CMD_None,
        CMD_Close,
        CMD_Cue,
        CMD_Open,
        CMD_OpenAndCue,
        CMD_OpenAndPlay,
        CMD_Pause,
        CMD_Play,
        CMD_PlayFromStart,
        /// <summary>
        /// CMD_FutureUse holds 9, which keeps CMD_Resume at 10; removing it would shift every later
        /// value down by one.
        /// </summary>
        CMD_FutureUse,
        CMD_Resume,
        CMD_Stop,
        CMD_SeekToEnd,
        CMD_SeekToStart,
        CMD_SeekTo,
        CMD_PlayFromTo,
        CMD_PlayFrom,
        CMD_PlayTo
    }
}
