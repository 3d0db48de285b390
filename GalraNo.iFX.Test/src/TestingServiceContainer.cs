/*
 * Builds one shared StructureMap container for tests from the process-wide ObjectFactory
 * container, so its registrations are global. The static constructor runs once, before the first
 * use of Instance. It registers an in-process client factory and then layers on the unit-test and
 * convention registries. Each is fed assemblies from the application base directory.
 */
using System;
using System.Reflection;
using GalraNo.iFX.Server.Core;
using GalraNo.PatientPortal.Common.DI;
using StructureMap;
using StructureMap.Configuration.DSL;
using StructureMap.Pipeline;

namespace GalraNo.iFX.Test {
    /// <summary>
    /// This container can be used for testing classes directly without using the 
    /// service locator container.
    /// </summary>
    public static class TestingServiceContainer {
        /// <summary>
        /// Static container for unit testing.
        /// </summary>
        public static readonly IContainer Instance = ObjectFactory.Container;

        static TestingServiceContainer( ) {
            // Instance is set by its field initializer before this body runs, so the factory gets
            // the live container it is registered in.
            IClientFactory clientFactory = new iFX.Server.Core.InProcessClientFactory( Instance );
            // The singleton lifecycle makes every IClientFactory lookup return this same object.
            Instance.Configure( cfg => cfg.For<IClientFactory>( ).LifecycleIs( new SingletonLifecycle( ) ).Use( clientFactory ) );
            // Registry for default.
            Instance.Configure( cfg => {
                                    // Passing the same factory object keeps the services found by
                                    // the scan tied to the singleton registered above.
                                    cfg.AddRegistry( new UnitTestRegistry( clientFactory ) );
                                    cfg.AddRegistry<AbstractClassConventionRegistry>( );
                                    cfg.AddRegistry<InterfaceConventionRegistry>( );
                                    cfg.Scan( scanner => {
                                                  // This uses the same assembly filter as the
                                                  // parameterless UnitTestRegistry scan, so registries
                                                  // come from the same assemblies.
                                                  scanner.AssembliesFromApplicationBaseDirectory( RootServiceContainer.GalraNoAssemblies );
                                                  scanner.LookForRegistries( );
                                              } );
                                } );
        }

        /// <summary>
        /// Registers the services of the given assembly with the container.
        /// </summary>
        /// <param name="asm"></param>
        private static void ConfigureAssembly( Assembly asm, IClientFactory clientFactory ) {
            // Registry for session.
            if( asm.FullName.StartsWith( "GalraNo", StringComparison.OrdinalIgnoreCase ) ) {
                // Only assemblies whose full name starts with "GalraNo", in any case, get this
                // per-assembly registration.
                var container = Instance;
                container.Configure( cfg => {
                                         cfg.AddRegistry( new UnitTestRegistry( asm, clientFactory ) );
                                         cfg.AddRegistry( new AbstractClassConventionRegistry( asm ) );
                                         cfg.AddRegistry( new InterfaceConventionRegistry( asm ) );
                                         cfg.Scan( scanner => {
                                                       scanner.Assembly( asm );
                                                       scanner.LookForRegistries( );
                                                   } );
                                     } );
            }
        }
    }
}
