/*
 * Converts the repository's provide-and-register service response into its business object,
 * carrying over only the registry response, which is handed to a RegistryResponseBoMapper.
 */
using System;
using GalraNo.Hie.Core;
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.Xds.Core.BusinessLayer;
using GalraNo.Hie.Xds.Core.ServiceLayer;
using EbxmlRegistryResponse = GalraNo.Hie.ExternalServiceTypes.EbXml.RegistryResponseType;

namespace GalraNo.Hie.Gateway.XdsClientServices.Mappers
{
    public class ProvideAndRegisterResponseBoMapper : IMapper<DocumentRepository_ProvideAndRegisterDocumentSetbResponse, ProvideAndRegisterResponseBo>
    {
        #region Mappers

        /// <summary>
        /// One nested mapper per instance, created at construction and reused by every Map call.
        /// </summary>
        private readonly IMapper<EbxmlRegistryResponse, RegistryResponseBo> registryResponseMapper = new RegistryResponseBoMapper();
        #endregion

        public ProvideAndRegisterResponseBo Map(DocumentRepository_ProvideAndRegisterDocumentSetbResponse provideAndRegisterResponseSo)
        {
            // A null response fails fast with ArgumentNullException instead of yielding an empty
            // result.
            if (provideAndRegisterResponseSo == null )
                throw new ArgumentNullException("provideAndRegisterResponseSo");

            var result = new ProvideAndRegisterResponseBo
                                         {
                                             RegistryResponse = registryResponseMapper.Map(provideAndRegisterResponseSo.RegistryResponse), 
                                         };

            return result;
        }
    }
}
