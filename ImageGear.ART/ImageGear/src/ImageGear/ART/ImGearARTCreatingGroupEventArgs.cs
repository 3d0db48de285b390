using System;
using ImageGear.Core;
using ImageGear.Display;

namespace ImageGear.ART
{
    /// <summary>
    /// Provides data for the <see cref="ImGearARTMarkupSession.OnCreatingGroup Event"/>.
    /// </summary>
    /// <example>See the examples in the <see cref="ImGearARTMarkupSession.OnCreatingGroup Event"/> topic.</example>
    public class ImGearARTCreatingGroupEventArgs : EventArgs
    {
        /// <summary>
        /// Only IgnoreGroup can be changed by a handler. The page and group are fixed when the
        /// event is raised.
        /// </summary>
        private ImGearARTPage _page;
        private ImGearARTGroup _group;
        /// <summary>
        /// The default is false, so the group is created unless a handler opts out.
        /// </summary>
        private bool _ignoreGroup;

        internal ImGearARTCreatingGroupEventArgs(ImGearARTPage page, ImGearARTGroup group)
        {
            _page = page;
            _group = group;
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
        /// Gets the ImGearARTGroup that a mark is about to be added to.
        /// </summary>
        public ImGearARTGroup Group
        {
            get
            {
                return _group;
            }
        }

        /// <summary>
        /// If true, the group will not be created, and the mark will be added to an existing group if possible.
        /// </summary>
        public bool IgnoreGroup
        {
            get
            {
                return _ignoreGroup;
            }
            set
            {
                _ignoreGroup = value;
            }
        }
    }
}
