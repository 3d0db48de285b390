using System;
using ImageGear.Core;
using ImageGear.Display;

namespace ImageGear.ART
{
    /// <summary>
    /// Provides data for the <see cref="ImGearARTMarkupSession.OnDroppedMark Event"/>.
    /// </summary>
    /// <example>See the examples in the <see cref="ImGearARTMarkupSession.OnDroppedMark Event"/> topic.</example>

    public class ImGearARTDroppedMarkEventArgs : EventArgs
    {
        /// <summary>
        /// The fields are set once by the internal constructor. Handlers can read them but cannot
        /// replace them.
        /// </summary>
        private ImGearARTPage _page;
        private ImGearARTGroup _group;
        private string _markData;

        /// <summary>
        /// Only library code raises this event, so only it builds these arguments. The values are
        /// stored as passed, including null.
        /// </summary>
        internal ImGearARTDroppedMarkEventArgs(ImGearARTPage page,
            ImGearARTGroup group,
            string markData)
        {
            _page = page;
            _group = group;
            _markData = markData;
        }

        /// <summary>
        /// Gets the ImGearARTPage that will recieve the mark once the event handler is exited.
        /// </summary>
        public ImGearARTPage Page
        {
            get
            {
                return _page;
            }
        }

        /// <summary>
        /// Gets the ImGearARTGroup that will contain the mark.
        /// </summary>
        public ImGearARTGroup Group
        {
            get
            {
                return _group;
            }
        }

        /// <summary>
        /// Gets the mark data (the XML string) that will be used to create a new mark.
        /// </summary>
        public string MarkData
        {
            get
            {
                return _markData;
            }
        }
    }
}
