/*
 * Converts a generate-content request contract into its business-object form. The person id,
 * parameters, clinical id and sensitive-data flag are copied across unchanged. The contract's
 * content type becomes a Purpose value chosen in GetPurpose.
 */
using System;
using GalraNo.Hie.Core;
using GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts;
using GalraNo.Hie.Gateway.GalraNoServices.BL;
using GalraNo.Interfaces.Common;

namespace GalraNo.Hie.Gateway.GalraNoServices.Mappers
{
    public class GenerateContentRequestBoMapper : IMapper<GenerateContentRequest, GenerateContentRequestBo>
    {
        public GenerateContentRequestBo Map(GenerateContentRequest source)
        {
            var generateContentRequestBo = new GenerateContentRequestBo
                                              {
                                                  PersonId = source.PersonId,
                                                  Parameters = source.Parameters,
                                                  Purpose = GetPurpose(source.ContentType),
                                                  ClinicalId = source.ClinicalId,
                                                  IncludeSensitiveData = source.IncludeSensitiveData
                                              };

            return generateContentRequestBo;
        }

        /// <summary>
        /// Maps each of the ten listed GeneratedContentType values one-to-one onto a Purpose. For
        /// example, GenerateXml yields DataServices_GenerateData_Xml and SyndicateContent yields
        /// WorkflowService_Syndicate.
        /// </summary>
        private Purpose GetPurpose(GeneratedContentType source)
        {
            switch (source)
            {
                case GeneratedContentType.Data:
                    return Purpose.DataServices_GenerateData;
                case GeneratedContentType.Reset:
                    return Purpose.DataServices_GenerateReset;
                case GeneratedContentType.GenerateXml:
                    return Purpose.DataServices_GenerateData_Xml;
                case GeneratedContentType.GenerateHtml:
                    return Purpose.DataServices_GenerateData_Html;
                case GeneratedContentType.GenerateTxr:
                    return Purpose.DataServices_GenerateData_Txr;
                // Custom is the one case whose Purpose name does not echo the content type name:
                // it selects the Contents purpose.
                case GeneratedContentType.Custom:
                    return Purpose.DataServices_GenerateData_Contents;
                case GeneratedContentType.ImportSubmissionSetDocumented:
                    return Purpose.WorkflowService_Import_SubmissionSet_As_Documented;
                case GeneratedContentType.ImportSubmissionSetCurated:
                    return Purpose.WorkflowService_Import_SubmissionSet_As_Curated;
                case GeneratedContentType.SyndicateContent:
                    return Purpose.WorkflowService_Syndicate;
                case GeneratedContentType.GenerateCda:
                    return Purpose.DataServices_GenerateData_Cda;
                // Any value not listed, such as an undefined numeric cast or a member without a
                // case, throws here. The whole Map call then fails instead of producing a request
                // without a purpose.
                default:
                    throw new ArgumentOutOfRangeException();
            }
        }
    }
}
