using System;

using Dorrezo.Sdk.Common;
using Dorrezo.Sdk.SureScripts.Data;

namespace Dorrezo.Sdk.SureScripts.Impl
{
    /// <summary>
    /// Each public operation wraps a protected Invoke method with BeforeInvoke, exception mapping
    /// and AfterInvoke, as AbstractSscConnector and AbstractSscPrescriberService do.
    /// </summary>
    public abstract class AbstractSscDirectoryService : SscModuleService, IDirectoryService
    {
        private ProviderIdentifier _OwnIdentifier;

        /// <summary>
        /// The identifier of the provider this directory service acts for.
        /// </summary>
        public ProviderIdentifier OwnIdentifier
        {
            get { return _OwnIdentifier; }
            protected set { _OwnIdentifier = value; }
        }

        public DirectoryQueryResult GetProviders(DirectoryQuery query)
        {
            return Invoke(delegate { return InvokeGetProviders(query); });
        }

        public UriBinaryData GetDirectoryDownloadUrl(DirectoryDownloadQuery query)
        {
            return Invoke(delegate { return InvokeGetDirectoryDownloadUrl(query); });
        }

        public Receipt UpdatePharmacy(PharmacyDirectoryEntry pharmacy)
        {
            return Invoke(delegate { return InvokeUpdatePharmacy(pharmacy); });
        }

        public Receipt AddPharmacy(PharmacyDirectoryEntry pharmacy)
        {
            return Invoke(delegate { return InvokeAddPharmacy(pharmacy); });
        }

        public PrescriberDirectoryEntry AddPrescriberLocation(PrescriberDirectoryEntry prescriber)
        {
            return Invoke(delegate { return InvokeAddPrescriberLocation(prescriber); });
        }

        public Receipt UpdatePrescriberLocation(PrescriberDirectoryEntry prescriber)
        {
            return Invoke(delegate { return InvokeUpdatePrescriberLocation(prescriber); });
        }

        public PrescriberDirectoryEntry AddPrescriber(PrescriberDirectoryEntry prescriber)
        {
            return Invoke(delegate { return InvokeAddPrescriber(prescriber); });
        }

        protected abstract DirectoryQueryResult InvokeGetProviders(DirectoryQuery query);

        protected abstract UriBinaryData InvokeGetDirectoryDownloadUrl(DirectoryDownloadQuery query);

        protected abstract Receipt InvokeUpdatePharmacy(PharmacyDirectoryEntry pharmacy);

        protected abstract Receipt InvokeAddPharmacy(PharmacyDirectoryEntry pharmacy);

        protected abstract PrescriberDirectoryEntry InvokeAddPrescriberLocation(PrescriberDirectoryEntry prescriber);

        protected abstract Receipt InvokeUpdatePrescriberLocation(PrescriberDirectoryEntry prescriber);

        protected abstract PrescriberDirectoryEntry InvokeAddPrescriber(PrescriberDirectoryEntry prescriber);

        /// <summary>
        /// BeforeInvoke, the operation, and always AfterInvoke. An SdkException gets the module
        /// name and is rethrown; any other goes to HandleException, and a null result from it
        /// makes the operation return null.
        /// </summary>
        private T Invoke<T>(Func<T> operation) where T : class
        {
            T result = null;

            try
            {
                BeforeInvoke();
                result = operation();
            }
            catch (SdkException ex)
            {
                SetModuleName(ex);
                throw;
            }
            catch (Exception ex)
            {
                Exception handledException = HandleException(ex);
                if (handledException != null)
                {
                    SetModuleName(handledException as SdkException);
                    if (handledException == ex)
                    {
                        throw;
                    }
                    else
                    {
                        throw handledException;
                    }
                }
            }
            finally
            {
                AfterInvoke();
            }

            return result;
        }
    }
}
