/*
 * Declares checks on an incoming XDS message: validation, metadata level, raw SOAP text, Direct
 * step-up, sender address, and MDN detection.
 */
namespace GalraNo.Hie.Gateway.XdrServices
{
    public interface IXdsMetadataInspector
    {
        void Validate();
        XdsMetadataLevel GetXdsMetadataLevel();
        string GetSoapMsg();
        bool IsDirectStepUp();
        string GetDirectFromAddress();
        /// <summary>
        /// Returns whether the message is an MDN notification, and passes its transaction id back
        /// through the out parameter.
        /// </summary>
        bool IsMdnNotification(out string mdnTransactionId);
    }

    public enum XdsMetadataLevel
    {
        Xds, Minimal, Unknown
    }
}
