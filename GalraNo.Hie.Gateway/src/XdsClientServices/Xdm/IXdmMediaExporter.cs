/*
 * Declares building an XdmDirectoryBo from an XdmSubmissionSetBo, without any user context.
 */
using GalraNo.Hie.Gateway.XdsClientServices.BusinessObjects;

namespace GalraNo.Hie.Gateway.XdsClientServices.Xdm
{
    public interface IXdmMediaExporter
    {
        XdmDirectoryBo CreateXdm(XdmSubmissionSetBo submissionSetBo);
    }
}
