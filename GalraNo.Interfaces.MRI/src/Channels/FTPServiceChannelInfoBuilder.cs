/*
 * Channel builder for the FTP service: the names come from the service name and the object URI is
 * fixed.
 */
namespace GalraNo.Interfaces.MRI.Channels
{
    public class FTPServiceChannelInfoBuilder : BaseChannelInfoBuilder
    {
        public FTPServiceChannelInfoBuilder(string serviceName)
            : base(serviceName)
        {
            ObjectURI = "FTPServerCommunication.rem";
        }
    }
}
