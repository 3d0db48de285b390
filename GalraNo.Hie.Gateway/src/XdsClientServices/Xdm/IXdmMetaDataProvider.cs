/*
 * Builds XdmMetaData from a SubmissionSetBo and reads a SubmissionSetBo back from metadata bytes.
 */
using GalraNo.Hie.Xds.Core.BusinessLayer;

namespace GalraNo.Hie.Gateway.XdsClientServices.Xdm
{
    public interface IXdmMetaDataProvider
    {
        XdmMetaData Build(SubmissionSetBo submissionSetBo);
        SubmissionSetBo GetSubmissionSetBo(byte[] metadata);
    }
}
