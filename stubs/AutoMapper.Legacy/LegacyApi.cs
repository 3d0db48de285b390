// Stand-in for AutoMapper's pre-5 API (IMappingEngine, IConfiguration), which AutoMapper 5 and later dropped and no
// registry serves: the same names over AutoMapper 8's mapper and configuration expression.
using System;
using AutoMapper.Configuration;

namespace AutoMapper
{
    /// <summary>The mapping engine: AutoMapper's IMapper under its old name.</summary>
    public interface IMappingEngine : IMapper
    {
    }

    /// <summary>The mapping configuration that CreateMap calls are made on.</summary>
    public interface IConfiguration : IMapperConfigurationExpression
    {
    }

    public class LegacyConfigurationExpression : MapperConfigurationExpression, IConfiguration
    {
    }

    public class MappingEngine : Mapper, IMappingEngine
    {
        public MappingEngine(IConfigurationProvider configurationProvider)
            : base(configurationProvider)
        {
        }

        /// <summary>A mapping engine over the maps that the setup makes.</summary>
        public static MappingEngine Create(Action<IConfiguration> setup)
        {
            var expression = new LegacyConfigurationExpression();
            setup(expression);
            return new MappingEngine(new MapperConfiguration(expression));
        }
    }
}
