namespace Dorrezo.Sdk.SureScripts.Data
{
    using System.Xml.Serialization;
    using System.Collections.ObjectModel;
    
    
    /// <summary>
    /// <para>Results of a query to the Provider Directory Service</para>
    /// </summary>
    [System.SerializableAttribute()]
    public sealed class DirectoryQueryResult
    {
        /// <summary>
        /// <para>Gets various messages about the query results</para>
        /// </summary>
        private string _Note;
        
        /// <summary>
        /// <para>Indication of whether or not more records are available for this query</para>
        /// </summary>
        private bool _MoreRecordsAvailable;
        
        /// <summary>
        /// <para>Transport detail from the directory server</para>
        /// </summary>
        private TransportDetail _TransportDetail;
        
        /// <summary>
        /// <para>Specifies the  origination of the provider directory reply</para>
        /// </summary>
        private OriginType _Origin;
        
        /// <summary>
        /// Created with the result object and exposed without a setter, so Providers is empty
        /// rather than null when nothing matched.
        /// </summary>
        private Collection<DirectoryEntry> _Providers = new Collection<DirectoryEntry>();
        
        /// <summary>
        /// Initializes a new instance of the DirectoryQueryResult class.
        /// </summary>
        public DirectoryQueryResult()
        {
        }
        
        /// <summary>
        /// <para>Gets various messages about the query results</para>
        /// </summary>
        public string Note
        {
            get
            {
                return this._Note;
            }
            set
            {
                this._Note = value;
            }
        }
        
        /// <summary>
        /// <para>Providers returned from the query</para>
        /// </summary>
        public Collection<DirectoryEntry> Providers
        {
            get
            {
                return this._Providers;
            }
        }
        
        /// <summary>
        /// <para>Indication of whether or not more records are available for this query</para>
        /// </summary>
        public bool MoreRecordsAvailable
        {
            // False by default; when true, Providers holds only part of the matches.
            get
            {
                return this._MoreRecordsAvailable;
            }
            set
            {
                this._MoreRecordsAvailable = value;
            }
        }
        
        /// <summary>
        /// <para>Transport detail from the directory server</para>
        /// </summary>
        public TransportDetail TransportDetail
        {
            get
            {
                return this._TransportDetail;
            }
            set
            {
                this._TransportDetail = value;
            }
        }
        
        /// <summary>
        /// <para>Specifies the  origination of the provider directory reply</para>
        /// </summary>
        public OriginType Origin
        {
            get
            {
                return this._Origin;
            }
            set
            {
                this._Origin = value;
            }
        }
    }
}
