using System;

namespace ImageGear.ART.Windows.Controls
{
    /// <summary>
    /// Provides data for the <see cref="ImGearARTPages.PreDeleteMark"/> event.
    /// </summary>
    public class PreDeleteMarkEventArgs : EventArgs
    {
        private ImGearARTMark _mark;
        private bool _cancel;

        public PreDeleteMarkEventArgs(ImGearARTMark mark)
        {
            _mark = mark;
            _cancel = false;
        }

        /// <summary>
        /// Gets the DeleteMarkEvent source that triggered this event.
        /// </summary>
        public ImGearARTMark Mark => _mark;

        /// <summary>
        /// Gets or sets the value indicating whether to cancel the deletion.
        /// </summary>
        public bool Cancel
        {
            get { return _cancel; }
            set { _cancel = value; }
        }
    }
}
