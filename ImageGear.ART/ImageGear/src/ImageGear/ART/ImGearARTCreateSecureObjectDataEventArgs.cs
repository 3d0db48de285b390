using System;

namespace ImageGear.ART {
    /// <summary>
    /// Arguments for the CreateSecureDataEvenHandler delegate.
    /// </summary>
    public class ImGearARTCreateSecureObjectDataEventArgs : System.EventArgs {
        /// <summary>
        /// Holds the page, group, mark and secure data string passed when the event is raised; all
        /// are read-only once built.
        /// </summary>
        ImGearARTPage page;
        ImGearARTGroup group;
        ImGearARTMark mark;
        string secureObjectData;

        #region Construction
        /// <summary>
        /// Arguments are stored as given with no null checks, so any property may return null.
        /// </summary>
        internal ImGearARTCreateSecureObjectDataEventArgs (ImGearARTPage page, ImGearARTGroup group, ImGearARTMark mark, string secureObjectData) {
            this.page = page;
            this.group = group;
            this.mark = mark;
            this.secureObjectData = secureObjectData;
        }
        #endregion

        #region Properties
        /// <summary>
        /// The object data that was stored with the markup when the markup was created.
        /// </summary>
        public string SecureObjectData {
            get { return secureObjectData; }
        }
        /// <summary>
        /// A ImGearARTPage object.
        /// </summary>
        /// <remarks>Use this object to extract data from the page's XML.
        /// </remarks>
        public ImGearARTPage Page {
            get { return this.page; }
        }
        /// <summary>
        /// A ImGearARTGroup object.
        /// </summary>
        /// <remarks>Use this object to extract data from the group's XML.
        /// </remarks>
        public ImGearARTGroup Group {
            get { return this.group; }
        }
        /// <summary>
        /// A ImGearARTMark object.
        /// </summary>
        /// <remarks>Use this object to extract data from the mark's XML.
        /// </remarks>
        public ImGearARTMark Mark {
            get { return this.mark; }
        }
        #endregion
    }
}
