namespace Dorrezo.Sdk.Runtime.Services.Validation
{
    ///<summary>
    /// Reference to a MetaDataProperty instance
    /// 
    /// @NotThreadSafe
    ///</summary>
    public class PropertyReference
    {
        private object _Target;
        private string _PropertyName;
        private Path _Path;

        /// <summary>
        /// the target object
        /// </summary>
        public object Target { get { return _Target; } }

        /// <summary>
        /// the property name or index value in square-brackets (e.g. "[0]")
        /// </summary>
        public string PropertyName { get { return _PropertyName; } }

        /// <summary>
        /// the path
        /// </summary>
        public Path Path { get { return _Path; } }

        ///<summary>
        /// Constructor
        ///</summary>
        ///<param name="target">the target object</param>
        ///<param name="propertyName">the property name or index value in square-brackets (e.g. "[0]")</param>
        ///<param name="path">the path</param>
        public PropertyReference(object target, string propertyName, Path path)
        {
            // PropertyName holds either a property name or an index in brackets, such as "[0]".
            _Target = target;
            _PropertyName = propertyName;
            _Path = path;
        }
    }
}
