using System;

namespace ImageGear.ART.Windows.Controls
{
    /// <summary>
    /// Provides data for the <see cref="ImGearARTPages.PreCreateMark"/> event.
    /// </summary>
    public class PreCreateMarkEventArgs : EventArgs
    {
        private ImGearARTMark _mark;
        private bool _cancel;

        public PreCreateMarkEventArgs(ImGearARTMark mark)
        {
            _mark = mark;
            _cancel = false;
        }

        /// <summary>
        /// Gets the CreateMarkEvent source that triggered this event.
        /// </summary>
        public ImGearARTMark Mark => _mark;

        /// <summary>
        /// Gets or sets the value indicating whether to cancel the insertion of the mark.
        /// </summary>
        public bool Cancel
        {
            get { return _cancel; }
            set { _cancel = value; }
        }
    }
}
