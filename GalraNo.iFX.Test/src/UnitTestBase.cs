using System;
using System.Reflection;
using GalraNo.iFX.Cache;
using GalraNo.iFX.Contract;
using GalraNo.iFX.Proxy;
using GalraNo.iFX.Server.Core;
using GalraNo.iFX.Server.SessionManagement;
using GalraNo.Core.ExceptionHandling;
using StructureMap;

namespace GalraNo.iFX.Test {
    /// <summary>
    /// This is a base class for all Unit Test classes. It overrides the Logon method to enable login
    /// in Unit Testing.
    /// </summary>
    public abstract class UnitTestBase {

        /// <summary>
        /// Optional container used when a new session is created.
        /// </summary>
        public IContainer Container;

        #region Constructor
        /// <summary>
        /// The open generic Default method is looked up once here so SetState can close it over
        /// each field type without repeated reflection lookups.
        /// </summary>
        public UnitTestBase() {
            //load the default values.
            genericDefaultDef = typeof( UnitTestBase ).GetMethod( "Default", BindingFlags.Instance | BindingFlags.NonPublic )
                                                     .GetGenericMethodDefinition( );
        }
        #endregion

        #region Login Methods
        /// <summary>
        /// Login off all services - overwrites test context logoff
        /// </summary>
        public abstract bool Login( string loginId, string password, string enterpriseId, string practiceId );

        /// <summary>
        /// Login off all services - overwrites test context logoff
        /// </summary>
        public abstract bool Login( string pinId, string enterpriseId, string practiceId );

        /// <summary>
        /// Log out the current session
        /// </summary>
        public abstract void Logout( );
        #endregion

        #region Get Services
        /// <summary>
        /// Returns the default value of the given type.
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <returns></returns>
	    private T Default<T>() {
	        return default( T );
	    }

	    /// <summary>
        /// Gets the current valid session.
        /// </summary>
        /// <returns></returns>
        public Session GetSession() {
            SessionHeader header = new SessionHeader( );
            header.SessionId = ProxyHelpers.SessionId;

            // A session is created only when none exists for the current proxy session id, so
            // repeated calls within a test share one session and its container.
            if( SessionManager.Get( header.SessionId ) == null ) {
                // The instance container is preferred when set; otherwise every session falls back
                // to the shared static testing container.
                IContainer container = Container != null ? Container : TestingServiceContainer.Instance;
                Session session = new Session( container, header );
                SessionManager.Add( header.SessionId, session );
            }

            // Reads back from the manager rather than returning the local, so an existing session
            // is returned unchanged.
            return SessionManager.Get( header.SessionId );
        }

        /// <summary>
        /// Sets the session of service 
        /// </summary>
        /// <param name="serivce">service</param>
        /// <param name="session">session</param>
        public void SetSession( ServiceBase serivce, Session session ) {
            serivce.Session = session;
        }
        #endregion

        #region Mutate
	    private MethodInfo genericDefaultDef;
        /// <summary>
        /// Sets the state of the parameter. This method is required during unit testing when we try to initialize all the parameter from within 
        /// the tests and cannot rely on the container.
        /// This method'll be use when the service that's being tested can only work with state be set. 
        /// </summary>
	    /// <param name="state"></param>
        private void SetState<A>(A state) {
            // A null state means no state was supplied, and it returns before a session is ever
            // created.
            if (state == null)
                return;
            Session session = GetSession();

            if (session == null)
                throw new InvalidOperationException("Session must be created before setting state.");

		    foreach (FieldInfo field in state.GetType().GetFields(BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.Public)) {
		        // Default is private and instance, hence the binding flags on Invoke; it yields
		        // the default value of the field type for comparison.
		        var method = genericDefaultDef.MakeGenericMethod(field.FieldType);
                // Only fields holding a non-default value are written, and each is written with
                // the value it already holds.
                if (!object.Equals(field.GetValue(state), method.Invoke(this,BindingFlags.Instance|BindingFlags.NonPublic,null, null, null)))
                    field.SetValue(state, field.GetValue(state));
		    }
        }
        #endregion -- Mutate

        #region Private Helper Methods
        /// <summary>
        /// Refreshes the list server cache
        /// </summary>
        public void RefreshLists(  ) {
            ListCache.Refresh( );
        }

        /// <summary>
        /// Refreshes the preference cache
        /// </summary>
        public void RefreshPreferences() {
            PreferenceCache.Refresh(false);
        }

        #endregion

        #region Test DataServices, Manager, or any service that does not subclass ServiceBase
        /// <summary>
        /// Sets up test context and executes unit test
        /// </summary>
        /// <param name="testMethod">testMethod to execute.</param>
        public void TestInternal<I>( Action<I> testMethod )
                    where I : class {
            TestInternal<I>( testMethod, false, null );
        }

        /// <summary>
        /// Sets up test context and calls test method
        /// </summary>
        /// <param name="testMethod">Test method to execute.</param>
        /// <param name="loadLists">Should the testing be loaded with list from server.</param>
        /// <param name="credentials">test credentials objects</param>
        /// <param name="header">optional in process session header</param>        
        public void TestInternal<I>( Action<I> testMethod, bool loadLists, TestCredentials credentials, InProcSessionHeader header = null )
                    where I : class {
            // Turns off the exception dialog so a failing test cannot block on user input.
            ExceptionHandler.ShowGUI = false;

            // Preferences are refreshed after lists, in that order.
            if( loadLists ) {
                RefreshLists( );
                RefreshPreferences( );
            }

            if( credentials != null ) {
                bool login = false;
                // An empty or null Pin selects password login; any Pin selects pin login and
                // ignores LoginId and Password.
                if( string.IsNullOrEmpty( credentials.Pin ) ) {
                    login = Login( credentials.LoginId, credentials.Password, credentials.EnterpriseId, credentials.Pratice );
                } else {
                    login = Login( credentials.Pin, credentials.EnterpriseId, credentials.Pratice );
                }

                // A failed login throws before any service is resolved, so the test method never
                // runs unauthenticated by accident.
                if( !login ) {
                    throw new InvalidOperationException( "Invalid user name or password. User could not be authenticated." );
                }
            } else
                GetSession( );
            //get the session container
            IContainer sessionContainer = GetSession( ).ServiceContainer;

            //Instantiate the service being tested.
            //skip invoking the regisration service
            I service = sessionContainer.GetInstance<I>( );

            //register the client header that does not exist with the container
            using( service as IDisposable ) {
                using( new System.ServiceModel.OperationContextScope( (System.ServiceModel.IContextChannel)service ) ) {
                    //add the santized inproc session heaader
                    Session session = GetSession( );
                    // A logged-in user's details take precedence; the caller's header is used only
                    // when the session has no user.
                    if( session != null && session.User != null ) {
                        Header<InProcSessionHeader>.Add(
                            new InProcSessionHeader {
                                EnterpriseId = session.User.EnterpriseId,
                                PracticeId = session.User.PracticeId,
                                UserId = session.User.UserId,
                                ProductId = session.ProductId,
                                TimeZone = session.TimeZone,
                                SessionId = session.SessionId
                            } );
                    } else if( header != null ) {
                        Header<InProcSessionHeader>.Add( header );
                    }
                    //execute the test method
                    testMethod( service );
                }
            }

            // Logout runs only on the success path; if the test method throws, the session stays
            // logged in.
            if( credentials != null )
                this.Logout( );
        }
        #endregion
        #region Test Managers, Services, DataServices
        /// <summary>
        /// Sets up test context and executes unit test
        /// </summary>
        /// <param name="testMethod">testMethod to execute.</param>
        public void TestManager<I>( Action<I> testMethod ) where I : class, IService {
            // object is passed as the state type with null state, so SetState returns at once.
            TestManager<I, object>( testMethod, false, null, null );
        }

        /// <summary>
        /// Sets up test context and calls test method
        /// </summary>
        /// <param name="testMethod">Test method to execute.</param>
        public void TestManager<I, A>( Action<I> testMethod, A state ) where I : class, IService where A : class {
            TestManager<I, A>( testMethod, false, null, state );
        }

        /// <summary>
        /// Sets up test context and calls test method
        /// </summary>
        /// <param name="testMethod">Test method to execute.</param>
        /// <param name="loadLists">Should the testing be loaded with list from server.</param>
        public void TestManager<I>( Action<I> testMethod, bool loadLists, TestCredentials credentials ) where I : class, IService {
            TestManager<I, object>( testMethod, loadLists, credentials, null );
        }

        /// <summary>
        /// Sets up test context and calls test method
        /// </summary>
        /// <param name="testMethod">Test method to execute.</param>
        /// <param name="loadLists">Should the testing be loaded with list from server.</param>
        /// <param name="credentials">test credentials objects</param>
        public void TestManager<I, A>( Action<I> testMethod, bool loadLists, TestCredentials credentials, A state ) where I : class, IService where A : class {
            ExceptionHandler.ShowGUI = false;

            if( loadLists ) {
                RefreshLists( );
                RefreshPreferences( );
            }

            if( credentials != null ) {
                bool login = false;
                if( string.IsNullOrEmpty( credentials.Pin ) ) {
                    login = Login( credentials.LoginId, credentials.Password, credentials.EnterpriseId, credentials.Pratice );
                } else {
                    login = Login( credentials.Pin, credentials.EnterpriseId, credentials.Pratice );
                }

                if( !login ) {
                    throw new InvalidOperationException( "Invalid user name or password. User could not be authenticated." );
                }
            } else
                GetSession( );

            // State is applied after login so that the session SetState reads already belongs to
            // the logged-in user.
            this.SetState<A>(state);
            //Instantiate the service being tested.
            //skip invoking the regisration service
            I service = GetSession( ).ServiceContainer.GetInstance<I>( );

            //register the client header that does not exist with the container
            using( service as IDisposable ) {
                // Headers added inside this scope attach to calls made on this service during the
                // test method only.
                using( new System.ServiceModel.OperationContextScope( (System.ServiceModel.IContextChannel)service ) ) {
                    //add the santized sesion header
                    Header<SessionHeader>.Add( new SessionHeader {
                        AccessToken = GalraNo.iFX.Proxy.ProxyHelpers.GenerateAccessToken,
                        SessionId = GalraNo.iFX.Proxy.ProxyHelpers.SessionId,
                        InstanceId = GalraNo.iFX.Proxy.ProxyHelpers.NewInstanceId( ),
                    } );

                    //execute the test method
                    testMethod( service );

                    // Dispose is also reached by the using block, so the service is disposed twice
                    // on the normal path.
                    service.Dispose( );
                }
            }

            // As with TestInternal, logout is skipped when the test method throws.
            if( credentials != null )
                this.Logout( );
        }
        #endregion
    }
}
