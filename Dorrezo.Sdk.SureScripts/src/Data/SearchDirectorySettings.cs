namespace Dorrezo.Sdk.SureScripts.Data
{
    using System;
    using System.Xml.Serialization;
    
    
    /// <summary>
    /// <para>Contains settings for refining the search on providers from the Provider Directory</para>
    /// </summary>
    [System.SerializableAttribute()]
    public sealed class SearchDirectorySettings
    {
        /// <summary>
        /// <para>ServiceLevel settings for the search</para>
        /// </summary>
        private ServiceLevelFlags _ServiceLevel;
        
        /// <summary>
        /// <para>Starting date and time filter. Only those providers whose activty on the network starts on or after the specified date and time will be returned</para>
        /// </summary>
        private Nullable<System.DateTime> _ActiveStartTime;
        
        /// <summary>
        /// <para>Ending date and time filter. Only those providers whose activty on the network ends on or after the specified date and time will be returned</para>
        /// </summary>
        private Nullable<System.DateTime> _ActiveEndTime;
        
        /// <summary>
        /// Initializes a new instance of the SearchDirectorySettings class.
        /// </summary>
        public SearchDirectorySettings()
        {
        }
        
        /// <summary>
        /// <para>ServiceLevel settings for the search</para>
        /// </summary>
        public ServiceLevelFlags ServiceLevel
        {
            // ServiceLevelFlags is a value type, so an unset filter holds its default value rather
            // than null.
            get
            {
                return this._ServiceLevel;
            }
            set
            {
                this._ServiceLevel = value;
            }
        }
        
        /// <summary>
        /// <para>Starting date and time filter. Only those providers whose activty on the network starts on or after the specified date and time will be returned</para>
        /// </summary>
        public Nullable<System.DateTime> ActiveStartTime
        {
            // Null means no start-time filter; a value keeps providers whose activity starts at or
            // after it.
            get
            {
                return this._ActiveStartTime;
            }
            set
            {
                this._ActiveStartTime = value;
            }
        }
        
        /// <summary>
        /// <para>Ending date and time filter. Only those providers whose activty on the network ends on or after the specified date and time will be returned</para>
        /// </summary>
        public Nullable<System.DateTime> ActiveEndTime
        {
            // Null means no end-time filter. Nothing here checks that the end time is later than
            // the start time.
            get
            {
                return this._ActiveEndTime;
            }
            set
            {
                this._ActiveEndTime = value;
            }
        }
    }
}
