/*
 * Declares Xdm composition from a submission set into a directory, and extraction from a directory
 * into a response.
 */
using GalraNo.Hie.Gateway.BusinessObjects;
using GalraNo.Hie.Gateway.XdsClientServices.BusinessObjects;

namespace GalraNo.Hie.Gateway.XdsClientServices.Xdm
{
    public interface IXdmBusinessLogic
    {
        XdmDirectoryBo Compose(XdmSubmissionSetBo xdmSubmissionSetBo, UserContextBo userContext);
        XdmExtractResponseBo Extract(XdmDirectoryBo xdmRootDir, UserContextBo userContext);
    }
}
