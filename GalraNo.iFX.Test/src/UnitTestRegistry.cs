using System;
using System.Linq;
using System.Reflection;
using GalraNo.iFX.Cache;
using GalraNo.iFX.Server.Core;
using StructureMap;
using StructureMap.Configuration.DSL;
using StructureMap.Graph;
using StructureMap.Pipeline;

namespace GalraNo.iFX.Test {
    /// <summary>
    /// Configures our IoC container to run in Unit Testing mode.
    /// To configure a StructureMap container.
    ///    
    /// To use this instead of the default service registry, create your test classes as follow:
    ///    [TestClass]
    ///    public class UnitTests : UnitTestBase {      
    ///    }
    ///    
    /// This initializes the container using this registry.
    /// </summary>
    internal sealed class UnitTestRegistry : Registry {

        /// <summary>
        /// Scans the given assembly for types marked with the intranet and scans it accordingly
        /// </summary>
        /// <param name="asm"></param>
        /// <param name="inProcessClientFactory"></param>
        public UnitTestRegistry( Assembly asm, IClientFactory inProcessClientFactory ) {

            // The guard stops a registry with no client factory, which every scanned service would
            // be registered with.
            if( inProcessClientFactory == null )
                throw new System.ArgumentNullException( "inProcessClientFactory" );

            //scan type for any types that are marked with ServiceBehaviorAttribute and its derivatives
            Scan( scanner => {
                scanner.Assembly( asm );
                scanner.With( new Scanner( inProcessClientFactory ) );
            } );
        }

        /// <param name="inProcessClientFactory"></param>
        public UnitTestRegistry( IClientFactory inProcessClientFactory ) {

            //scan type for any types that are marked with ServiceBehaviorAttribute and its derivatives
            Scan( scanner => {
                // The same assemblies as the testing container scans for registries.
                scanner.AssembliesFromApplicationBaseDirectory( RootServiceContainer.GalraNoAssemblies );
                scanner.With( new Scanner( inProcessClientFactory ) );
            } );
        }

        /// <summary>
        /// Nothing shown calls this; the scanner's own attribute checks in Process decide what gets
        /// registered.
        /// </summary>
        private bool IncludeType( Type t ) {

            bool isClass = t.IsClass && !t.IsAbstract;
            bool isProBehaviour = t.GetCustomAttributes( false ).Count( x => x is IntranetServiceBehaviorAttribute ) > 0;
            bool isPublicBehaviour = t.GetCustomAttributes( false ).Count( x => x is InProcServiceBehaviorAttribute ) > 0;

            return ( isClass && ( isPublicBehaviour || isProBehaviour ) );
        }

        private class Scanner : IRegistrationConvention {

            private IClientFactory m_ClientFactory;

            public Scanner( IClientFactory clientFactory ) {
                m_ClientFactory = clientFactory;
            }
            #region IRegistrationConvention Members

            void IRegistrationConvention.ScanTypes( StructureMap.Graph.Scanning.TypeSet types, Registry registry ) {
                foreach( Type type in types.AllTypes( ) )
                    Process( type, registry );
            }

            /// <param name="type"></param>
            /// <param name="registry"></param>
            private void Process( Type type, Registry registry ) {
                // A type can carry both attributes; the intranet check runs first, so the intranet
                // attribute wins.
                bool isProService = type.GetCustomAttributes( false ).OfType<IntranetServiceBehaviorAttribute>( ).FirstOrDefault( ) != null;
                bool isIFXService = type.GetCustomAttributes( false ).OfType<InProcServiceBehaviorAttribute>( ).FirstOrDefault( ) != null;

                if( isProService ) {
                    ProcessAsIntranetService( type, registry );
                }
                else if( isIFXService ) {
                    ProcessAsInProcService( type, registry );
                }
            }

            /// <param name="type"></param>
            /// <param name="registry"></param>
            private void ProcessAsIntranetService( Type type, Registry registry ) {
                // Non-null here because Process only calls this when the intranet attribute was
                // found.
                IntranetServiceBehaviorAttribute proAttribute = type.GetCustomAttributes( false ).OfType<IntranetServiceBehaviorAttribute>( ).FirstOrDefault( );

                // The intranet attribute is mapped onto an in-process attribute, so Singulate
                // carries over as Singleton and the type registers the same way as an in-process
                // service.
                InProcServiceBehaviorAttribute ifxAttribute = new InProcServiceBehaviorAttribute( ) { Singleton = proAttribute.Singulate };

                RegisterService.Register( registry, type, ifxAttribute, m_ClientFactory );
            }

            /// <param name="type"></param>
            /// <param name="registry"></param>
            private void ProcessAsInProcService( Type type, Registry registry ) {
                RegisterService.Register( registry, type, m_ClientFactory );
            }
            #endregion
        }
    }
}
