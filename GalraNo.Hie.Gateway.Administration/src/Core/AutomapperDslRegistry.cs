using System;
using AutoMapper;
using StructureMap;

namespace GalraNo.Hie.Gateway.Administration.Core
{
    /// <summary>
    /// Registers one mapping engine for the whole site, made from the setup's maps; a pair of types the setup does not
    /// map gets its map by member name when it is first mapped, and members without a match are left as they are.
    /// </summary>
    public class AutomapperDslRegistry : Registry
    {
        public AutomapperDslRegistry(Action<IConfiguration> setup)
        {
            var engine = MappingEngine.Create(config =>
            {
                config.CreateMissingTypeMaps = true;
                config.ValidateInlineMaps = false;
                setup(config);
            });
            For<IMappingEngine>().Use(engine);
        }
    }
}
