/*
 * Maps a create-XDM request into a business object that pairs the submission set built by
 * SubmissionSetMapper with the request's media root path.
 */
using GalraNo.Hie.Core;
using GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts;
using GalraNo.Hie.Gateway.XdsClientServices.BusinessObjects;
using GalraNo.Hie.Xds.Core.BusinessLayer;

namespace GalraNo.Hie.Gateway.XdsClientServices.Mappers
{
    public class XdmSubmissionSetMapper : IMapper<CreateXdmRequest, XdmSubmissionSetBo>
    {
        
        /// <summary>
        /// One SubmissionSetMapper is created per instance and reused for every Map call.
        /// </summary>
        private readonly SubmissionSetMapper submissionSetMapper= new SubmissionSetMapper();

        public XdmSubmissionSetBo Map(CreateXdmRequest source)
        {
            // The whole request goes to the submission set mapper; a null source fails at
            // MediaRootPath at the latest.
            SubmissionSetBo submissionSetBo = submissionSetMapper.Map(source);

            var result = new XdmSubmissionSetBo
            {
                SubmissionSetBo = submissionSetBo,
                MediaRootPath = source.MediaRootPath
            };

            return result;
        }
    }
}
