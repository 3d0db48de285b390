/*
 * Names three response outcomes: success, failure, or partial success.
 */
namespace GalraNo.Hie.Xds.Core.BusinessLayer
{
    public enum ResponseStatus
    {
        Success,
        Failure,
        PartialSuccess
    }
}
