using System;

namespace ImageGear.ART.Windows.Controls
{
    /// <summary>
    /// Provides data for the <see cref="ImGearARTPages.ModifyMark"/> event.
    /// </summary>
    public class ModifyMarkEventArgs : EventArgs
    {
        private ImGearARTMark _mark;
        private ModifyReason _reason;

        public ModifyMarkEventArgs(ImGearARTMark mark, ModifyReason reason)
        {
            _mark = mark;
            _reason = reason;
        }

        /// <summary>
        /// Gets the source ImGearARTMark object that triggered this event.
        /// </summary>
        public ImGearARTMark Mark => _mark;

        /// <summary>
        /// Gets the reason for the ModifyMarkEvent event.
        /// </summary>
        public ModifyReason Reason => _reason;
    }
}
