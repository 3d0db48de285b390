/*
 * Registers AutoMapper maps in both directions between the PIX v3 and XDS contract types and their
 * view models.
 */
using AutoMapper;
using GalraNo.Hie.Gateway.Contracts.Configuration.Pix;
using GalraNo.Hie.Gateway.Administration.Models.PixModel;
using GalraNo.Hie.Gateway.Contracts.Configuration.Xds;
using GalraNo.Hie.Gateway.Administration.Models.XdsModel;
using GalraNo.Hie.Configuration.ConfigSections;
using GalraNo.Hie.Gateway.Administration.Models;
using GalraNo.Hie.Gateway.Administration.Core;

namespace GalraNo.Hie.Gateway.Administration.Core
{
    public class AutoMapperConfig
    {
        /// <summary>
        /// Bootstrapper hands this method to AutomapperDslRegistry as a delegate.
        /// </summary>
        public static void SetupMappings(IConfiguration config)
        {
            config.CreateMap<PixV3, PixV3Model>();
            config.CreateMap<PixV3Model, PixV3>();
            config.CreateMap<Xds, XdsModel>();
            config.CreateMap<XdsModel, Xds>();

            // The contract's CustomSoapHeader and the model's CustomSoapHeaderModel have different
            // names, so matching by name alone would not pair them. These maps link them
            // explicitly in each direction.
            config.CreateMap<PixV3, PixV3Model>().ForMember(cshm => cshm.CustomSoapHeaderModel, c => c.MapFrom(m1 => m1.CustomSoapHeader));
            config.CreateMap<PixV3Model, PixV3>().ForMember(cs => cs.CustomSoapHeader, c => c.MapFrom(m1 => m1.CustomSoapHeaderModel));
            config.CreateMap<Xds, XdsModel>().ForMember(cshm => cshm.CustomSoapHeaderModel, c => c.MapFrom(m1 => m1.CustomSoapHeader));
            config.CreateMap<XdsModel, Xds>().ForMember(cs => cs.CustomSoapHeader, c => c.MapFrom(m1 => m1.CustomSoapHeaderModel));
        }
    }
}
