using System;

using Dorrezo.Sdk.Common;
using Dorrezo.Sdk.SureScripts.Data;
using Dorrezo.Sdk.Runtime.Services;
using System.Security.Permissions;

using Microsoft.Web.Services3.Messaging;
using System.Security.Cryptography;
using Dorrezo.Sdk.SureScripts.Impl.Internal.Listener;
using System.Security.Cryptography.Xml;
using System.Web.Services.Protocols;


namespace Dorrezo.Sdk.SureScripts.Impl
{
    /// <summary>
    /// Each public operation wraps a protected Invoke method with BeforeInvoke, exception mapping
    /// and AfterInvoke. Subclasses override only the Invoke methods they support.
    /// </summary>
    public abstract class AbstractSscConnector : SscModuleService, IConnector
    {
        #region Fields

	    /// <summary>
	    /// Holds all relevant information about this <ao>Connector2</ao> instance.
	    /// </summary>
		private ConnectorInfo _Info;

        #endregion


        #region Methods

        /// <summary>
        /// Instantiate the <code>PharmacyService</code> interface allowing messages to/from pharmacy systems, 
        /// within this <code>Connector2</code> session.
        /// </summary>
        /// <returns>An <ao>PharmacyService</ao> instance</returns>
        /// <exception cref = "ArgumentNullException">Thrown if <code>Info</code> or any required property of this instance is null.</exception>
        /// <exception cref = "Dorrezo.Sdk.Common.SdkException">Thrown if this <ao>Connector2</ao> instance is not initialized properly, or if authentication fails.</exception>
        public IPharmacyService NewPharmacyService()
        {
            IPharmacyService pharmacyService = null;

            // AfterInvoke runs in the finally, so cleanup happens even when BeforeInvoke or the
            // invoke throws.
            try
            {
                //initialize
                BeforeInvoke();

                //invoke
                pharmacyService = InvokeNewPharmacyService();

            }
            catch (SdkException ex)
            {
                // SDK exceptions are only tagged with the module name and rethrown with their
                // stack unchanged.
                SetModuleName(ex);
                throw;
            }
            catch (Exception ex)
            {
                // Other exceptions are mapped by HandleException. A null result swallows the
                // error, and the method then returns null.
                Exception exTemp = HandleException(ex);
                if (exTemp != null)
                {
                    // The "as" cast passes null when the mapped exception is not an SdkException.
                    SetModuleName(exTemp as SdkException);
                    if (exTemp == ex)
                    {
                        // If the mapping returned the same exception, a plain throw keeps the
                        // original stack trace.
                        throw;
                    }
                    else
                    {
                        throw exTemp;
                    }
                }
            }
            finally
            {
                //cleanup
                AfterInvoke();
            }

           // Null if the invoke returned null or a mapped exception was suppressed.
           return pharmacyService;
        }



        /// <summary>
        /// Instantiate the <code>DirectoryService</code> interface allowing directory service (lookup) messages to/from SS, 
        /// within this <code>Connector2</code> session.
        /// </summary>
        /// <returns>An <ao>DirectoryService</ao> instance</returns>
        /// <exception cref = "ArgumentNullException">Thrown if <code>Info</code> or any required property of this instance is null.</exception>
        /// <exception cref = "SdkException">Thrown if this <ao>Connector2</ao> instance is not initialized properly, or if authentication fails.</exception>
        public IDirectoryService NewDirectoryService()
        {
            IDirectoryService directoryService = null;

            try
            {
                //initialize
                BeforeInvoke();

                //invoke
                directoryService = InvokeNewDirectoryService();

            }
            catch (SdkException ex)
            {
                SetModuleName(ex);
                throw;
            }
            catch (Exception ex)
            {
                // Same mapping as in NewPharmacyService: a null result from HandleException
                // suppresses the error.
                Exception exTemp = HandleException(ex);
                if (exTemp != null)
                {
                    SetModuleName(exTemp as SdkException);
                    if (exTemp == ex)
                    {
                        throw;
                    }
                    else
                    {
                        throw exTemp;
                    }
                }
            }
            finally
            {
                //cleanup
                AfterInvoke();
            }
            return directoryService;
        }
        
        
        /// <summary>
        /// Synchronizes the SC-2 and SS <code>Wallet</code> for this provider such that service availability is accurate.
        /// </summary>        
        /// <exception cref = "SdkException">Thrown if this <ao>Connector2</ao> instance is not initialized properly, or if authentication fails.</exception>
        /// <seealso cref="SdkException"/>
        public void Synchronize()
        {
            try
            {
                //initialize
                BeforeInvoke();

                //invoke
                InvokeSynchronize();
            }
            catch (SdkException ex)
            {
                SetModuleName(ex);
                throw;
            }
            catch (Exception ex)
            {
                // A suppressed error returns normally, so the caller cannot tell it from success.
                Exception exTemp = HandleException(ex);
                if (exTemp != null)
                {
                    SetModuleName(exTemp as SdkException);
                    if (exTemp == ex)
                    {
                        throw;
                    }
                    else
                    {
                        throw exTemp;
                    }
                }
            }
            finally
            {
                //cleanup
                AfterInvoke();
            }
        }

        /// <summary>
        /// Instantiate the <code>PrescriberService</code> interface allowing messages to/from prescriber systems, 
        /// within this <code>Connector2</code> session.
        /// </summary>
        /// <returns>A <ao>PrescriberService</ao> instance</returns>
        /// <exception cref = "ArgumentNullException">Thrown if <code>Info</code> or any required property of this instance is null.</exception>
        /// <exception cref = "Dorrezo.Sdk.Common.SdkException">Thrown if this <ao>Connector2</ao> instance is not initialized properly, or if authentication fails.</exception>
        public IPrescriberService NewPrescriberService()
        {
            IPrescriberService prescriberService = null;

            try
            {
                //initialize
                BeforeInvoke();

                //invoke
                prescriberService = InvokeNewPrescriberService();

            }
            catch (SdkException ex)
            {
                SetModuleName(ex);
                throw;
            }
            catch (Exception ex)
            {
                Exception exTemp = HandleException(ex);
                if (exTemp != null)
                {
                    SetModuleName(exTemp as SdkException);
                    if (exTemp == ex)
                    {
                        throw;
                    }
                    else
                    {
                        throw exTemp;
                    }
                }
            }
            finally
            {
                //cleanup
                AfterInvoke();
            }

            return prescriberService;
        }


        /// <summary>
        /// Updates relevant data repositories to ensure service availability is accurate.
        /// </summary>        
        /// <exception cref = "SdkException">Thrown if this <ao>Connector2</ao> instance is not initialized properly, or if authentication fails.</exception>
        /// <seealso cref="SdkException"/>
        public void UpdateRepository()
        {
            try
            {
                //initialize
                BeforeInvoke();

                //invoke
                InvokeUpdateRepository();
            }
            catch (SdkException ex)
            {
                SetModuleName(ex);
                throw;
            }
            catch (Exception ex)
            {
                Exception exTemp = HandleException(ex);
                if (exTemp != null)
                {
                    SetModuleName(exTemp as SdkException);
                    if (exTemp == ex)
                    {
                        throw;
                    }
                    else
                    {
                        throw exTemp;
                    }
                }
            }
            finally
            {
                //cleanup
                AfterInvoke();
            }
        }

        /// <summary>
        /// Instantiate the <code>DirectoryService</code> interface allowing directory service (lookup) messages to/from SS,
        /// using an arbitrary user's credentials in place of the current provider's. Intended for SCR use only.
        /// </summary>
        /// <returns>An <ao>DirectoryService</ao> instance</returns>
        /// <exception cref = "ArgumentNullException">Thrown if <code>Info</code> or any required property of this instance is null.</exception>
        /// <exception cref = "SdkException">Thrown if this <ao>Connector2</ao> instance is not initialized properly, or if authentication fails.</exception>
        public IDirectoryService NewOwnDirectoryService(ProviderIdentifier ownIdentifier)
        {
            // The identifier is passed through unchecked; a null is handled, or not, by the
            // override.
            IDirectoryService directoryService = null;

            try
            {
                //initialize
                BeforeInvoke();

                //invoke
                directoryService = InvokeNewOwnDirectoryService(ownIdentifier);
            }
            catch (SdkException ex)
            {
                SetModuleName(ex);
                throw;
            }
            catch (Exception ex)
            {
                Exception exTemp = HandleException(ex);
                if (exTemp != null)
                {
                    SetModuleName(exTemp as SdkException);
                    if (exTemp == ex)
                    {
                        throw;
                    }
                    else
                    {
                        throw exTemp;
                    }
                }
            }
            finally
            {
                //cleanup
                AfterInvoke();
            }
            return directoryService;
        }


        #endregion

        #region Methods to be overridden

        /// <summary>
        /// Instantiate the <code>PharmacyService</code> interface allowing messages to/from pharmacy systems, 
        /// within this <code>Connector2</code> session.
        /// </summary>
        /// <returns>An <ao>PharmacyService</ao> instance</returns>
        /// <exception cref = "ArgumentNullException">Thrown if <code>Info</code> or any required property of this instance is null.</exception>
        /// <exception cref = "Dorrezo.Sdk.Common.SdkException">Thrown if this <ao>Connector2</ao> instance is not initialized properly, or if authentication fails.</exception>
        protected virtual IPharmacyService InvokeNewPharmacyService()
        {
            // Unsupported by default. The exception is not an SdkException, so it goes through
            // HandleException in the public wrapper.
            throw new NotSupportedException();
        }



        /// <summary>
        /// Instantiate the <code>DirectoryService</code> interface allowing directory service (lookup) messages to/from SS, 
        /// within this <code>Connector2</code> session.
        /// </summary>
        /// <returns>An <ao>DirectoryService</ao> instance</returns>
        /// <exception cref = "ArgumentNullException">Thrown if <code>Info</code> or any required property of this instance is null.</exception>
        /// <exception cref = "SdkException">Thrown if this <ao>Connector2</ao> instance is not initialized properly, or if authentication fails.</exception>
        protected virtual IDirectoryService InvokeNewDirectoryService()
        {
            throw new NotSupportedException();
        }

        /// <summary>
        /// Synchronizes the SC-2 and SS <code>Wallet</code> for this provider such that service availability is accurate.
        /// </summary>        
        /// <exception cref = "SdkException">Thrown if this <ao>Connector2</ao> instance is not initialized properly, or if authentication fails.</exception>
        /// <seealso cref="SdkException"/>
        protected virtual void InvokeSynchronize()
        {
            throw new NotSupportedException();
        }
        
        /// <summary>
        /// Instantiate the <code>PrescriberService</code> interface allowing messages to/from prescriber systems, 
        /// within this <code>Connector2</code> session.
        /// </summary>
        /// <returns>A <ao>PrescriberService</ao> instance</returns>
        /// <exception cref = "ArgumentNullException">Thrown if <code>Info</code> or any required property of this instance is null.</exception>
        /// <exception cref = "Dorrezo.Sdk.Common.SdkException">Thrown if this <ao>Connector2</ao> instance is not initialized properly, or if authentication fails.</exception>
        protected virtual IPrescriberService InvokeNewPrescriberService()
        {
            throw new NotSupportedException();
        }


        /// <summary>
        /// Updates relevant data repositories to ensure service availability is accurate.
        /// </summary>        
        /// <exception cref = "SdkException">Thrown if this <ao>Connector2</ao> instance is not initialized properly, or if authentication fails.</exception>
        /// <seealso cref="SdkException"/>
        protected virtual void InvokeUpdateRepository()
        {
            throw new NotSupportedException();
        }



        /// <summary>
        /// Instantiate the <code>DirectoryService</code> interface allowing directory service (lookup) messages to/from SS,
        /// using an arbitrary user's credentials in place of the current provider's. Intended for SCR use only.
        /// </summary>
        /// <returns>An <ao>DirectoryService</ao> instance</returns>
        /// <exception cref = "ArgumentNullException">Thrown if <code>Info</code> or any required property of this instance is null.</exception>
        /// <exception cref = "SdkException">Thrown if this <ao>Connector2</ao> instance is not initialized properly, or if authentication fails.</exception>
        protected virtual IDirectoryService InvokeNewOwnDirectoryService(ProviderIdentifier ownIdentifier)
        {
            throw new NotSupportedException();
        }

        #endregion
        

        #region Properties

        /// <summary>
        /// Holds all relevant information about this <ao>Connector2</ao> instance.
        /// </summary>
        public ConnectorInfo Info
        {
            // Plain storage with no validation; null is accepted here.
            get { return _Info; }
            set { _Info = value; }
        }

		#endregion
    }



}
