namespace GalraNo.Hie.Xds.Core.BusinessLayer.Exceptions
{
    /// <summary>
    /// throws when the sourceId is not valid
    /// </summary>
    public class UnknownSourceIdException : XdsException
    {
        /// <summary>
        /// Raised when a submission names a source id that is not known.
        /// </summary>
        public UnknownSourceIdException(string msg)
            : base(msg)
        { }
    }
}
