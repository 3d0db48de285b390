namespace GalraNo.Hie.Xds.Core.BusinessLayer
{
    /// <summary>
    ///  Denotes what type of object will be returned from the Query operation.
    ///  <list type="table">
    ///       <description>
    ///         <item>LeafClass if a full metadata object will be returned or if an ObjectRef one will be.</item>
    ///       </description>
    ///   </list>
    /// </summary>
    public enum QueryResponseReturnType
    {
        /// <summary>
        /// Leave as default so the http undersproc will process the default value for enum automatically - for reference it is zero.
        /// </summary>
        Leaf = 0,

        /// <summary>
        ///  Denotes an ObjectRefType will be returned. Only object Refs will be in the returned QueryResponse.
        /// </summary>
        ObjectRef = 1
    }
}
