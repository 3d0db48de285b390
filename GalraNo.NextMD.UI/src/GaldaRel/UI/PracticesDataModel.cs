/*
 * Holds one enterprise, one of its practices and the practice's locations, payment setup and
 * default responses while they are edited, and loads, checks and stores them as one unit. Set
 * GaldaRelSystem first, then call Fetch with a database connection and the enterprise and practice
 * objects. Fetch fills in missing system ids, parent links and default web settings and texts, and
 * reads locations, payment providers and configs, and default responses from the database.
 * Validate gathers errors from the enterprise, the practice and the locations. Save writes
 * everything inside one TransactionalBlock and completes it only when every step reports success.
 */
using System;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Statements;

namespace GalraNo.GaldaRel.UI
{
    internal sealed class PracticesDataModel : IValidatable
    {
        /// <summary>
        /// Every field except m_Locations and m_ProviderConfigs stays null until Fetch or a
        /// property setter assigns it, so members that read them need Fetch to have run.
        /// </summary>
        private GaldaRelEnterprise m_CurrentEnterprise = null;
        private GaldaRelPractice m_CurrentPractice = null;
        private GaldaRelLocation m_CurrentLocation = null;
        private GaldaRelLocationCollection m_Locations = null;
        private GaldaRelSystem m_GaldaRelSystem = null;
        private NGWebObject m_CurrentUser = null;
        private NGWebPayementProviderCollection m_PaymentProvders = null;
        private NGWebPaymentProvider m_CurrentPaymentProvider = null;
        private NGWebPaymentProviderConfig m_PaymentConfig = null;
        private NGWebPaymentProviderConfigCollection m_ProviderConfigs = null;
        private GaldaRelPracticeDefaultResponseCategoryCollection m_DefaultResponseCategories = null;
        private GaldaRelPracticeDefaultResponseCollection m_DefaultResponses = null;

        public PracticesDataModel()
        {
            // Created here so Locations and ProviderConfigs are non-null before Fetch; Fetch later
            // replaces m_Locations with a collection read from the database.
            m_Locations = new GaldaRelLocationCollection();
            m_ProviderConfigs = new NGWebPaymentProviderConfigCollection();
        }

        #region Properties

        /// <summary>
        /// True when the enterprise, the practice, any location or any practice web setting has an
        /// empty Id. The checks stop at the first hit: an enterprise with an Id and a practice with
        /// an empty Id gives true without looking at locations or web settings.
        /// </summary>
        public bool AnythingIsNew
        {
            get
            {
                bool bIsNew = false;

                bIsNew = String.IsNullOrEmpty(m_CurrentEnterprise.Id);
                if (!bIsNew)
                {
                    bIsNew = String.IsNullOrEmpty(m_CurrentPractice.Id);
                }

                if (!bIsNew)
                {
                    foreach (GaldaRelLocation l in m_Locations)
                    {
                        bIsNew = String.IsNullOrEmpty(l.Id);
                        if (bIsNew) { break; }
                    }
                }

                if (!bIsNew)
                {
                    foreach (GaldaRelPracticeWebSetting p in m_CurrentPractice.WebSettings)
                    {
                        bIsNew = String.IsNullOrEmpty(p.Id);
                        if (bIsNew) { break; }
                    }
                }

                return bIsNew;
            }
        }

        public GaldaRelEnterprise CurrentEnterprise
        {
            get { return m_CurrentEnterprise; }
        }

        public GaldaRelLocation CurrentLocation
        {
            get { return m_CurrentLocation; }
            set { m_CurrentLocation = value; }
        }

        public GaldaRelPractice CurrentPractice
        {
            get { return m_CurrentPractice; }
        }

        public NGWebObject CurrentUser
        {
            get { return m_CurrentUser; }
            set { m_CurrentUser = value; }
        }

        public GaldaRelSystem GaldaRelSystem
        {
            get { return m_GaldaRelSystem; }
            set { m_GaldaRelSystem = value; }
        }

        public GaldaRelLocationCollection Locations
        {
            get { return m_Locations; }
        }

        public NGWebPaymentProviderConfig PaymentProviderConfig
        {
            get { return m_PaymentConfig; }
        }

        public NGWebPaymentProviderConfigCollection ProviderConfigs
        {
            get { return m_ProviderConfigs; }
            set { m_ProviderConfigs = value; }
        }

        public NGWebPayementProviderCollection PaymentProviders
        {
            get
            {
                return m_PaymentProvders;
            }
        }

        public NGWebPaymentProvider CurrentPaymentProvider
        {
            get { return m_CurrentPaymentProvider; }
            // Points PaymentProviderConfig at the config in ProviderConfigs whose
            // PaymentProviderId equals the new provider's Id. If several match, the last one wins;
            // if none match, PaymentProviderConfig keeps its previous value.
            set 
            {
                m_CurrentPaymentProvider = value; 
                foreach (NGWebPaymentProviderConfig p in m_ProviderConfigs)
                {
                    if (p.PaymentProviderId == m_CurrentPaymentProvider.Id)
                    {
                        m_PaymentConfig = p;
                    }
                }
            }
        }

        public GaldaRelPracticeDefaultResponseCategoryCollection DefaultResponses
        {
            get { return m_DefaultResponseCategories; }
        }

        public GaldaRelPracticeDefaultResponseCollection DefaultResponsesList
        {
            get { return m_DefaultResponses; }
        }

        #endregion Properties

        /// <summary>
        /// Reads m_GaldaRelSystem.Id, so GaldaRelSystem must be set first.
        /// </summary>
        public void Fetch(ClientDatabaseConnection cdb, GaldaRelEnterprise enterprise, GaldaRelPractice practice)
        {
            m_CurrentEnterprise = enterprise;

            if (String.IsNullOrEmpty(m_CurrentEnterprise.NXSystemID))
            {
                m_CurrentEnterprise.NXSystemID = m_GaldaRelSystem.Id;
            }

            m_CurrentPractice = practice;

            if (String.IsNullOrEmpty(m_CurrentPractice.NxSystemId))
            {
                m_CurrentPractice.NxSystemId = m_GaldaRelSystem.Id;
            }

            if (m_CurrentPractice.Parent == null)
            {
                m_CurrentPractice.Parent = (INGWebObject)m_CurrentEnterprise;
            }

            // A practice with no web settings gets the full default set. Otherwise
            // LoadMissingDefaults adds only absent ones, and its true result triggers the relink.
            // Every setting is then pointed at this practice and given its Id, which is empty for
            // a practice that has not been saved.
            if (m_CurrentPractice.WebSettings.Count == 0)
            {
                m_CurrentPractice.WebSettings.LoadDefaults();

                foreach (GaldaRelPracticeWebSetting wb in m_CurrentPractice.WebSettings)
                {
                    wb.Parent = m_CurrentPractice;
                    wb.NxPracticeId = m_CurrentPractice.Id;
                }
            }
            else
            {
                if (m_CurrentPractice.WebSettings.LoadMissingDefaults())
                {
                    foreach (GaldaRelPracticeWebSetting wb in m_CurrentPractice.WebSettings)
                    {
                        wb.Parent = m_CurrentPractice;
                        wb.NxPracticeId = m_CurrentPractice.Id;
                    }
                }
            }

            // A null WebTexts is loaded from the database and filled with defaults. Any set with
            // fewer than 5 entries, including one just loaded here, is loaded again, given
            // defaults and sorted by name.
            if (CurrentPractice.WebTexts == null)
            {
                CurrentPractice.LoadWebTexts(cdb);
                CurrentPractice.WebTexts.LoadDefaults(CurrentPractice.Id);
            }

            if (CurrentPractice.WebTexts.Count < 5)
            {
                CurrentPractice.LoadWebTexts(cdb);
                CurrentPractice.WebTexts.LoadDefaults(CurrentPractice.Id);
                CurrentPractice.WebTexts.SortByName();
            }

            // Locations come from the database for this practice; any location without a parent is
            // attached to the practice.
            m_Locations = new GaldaRelLocationCollection(cdb, m_CurrentPractice);

            foreach (GaldaRelLocation l in m_Locations)
            {
                if (l.Parent == null)
                {
                    l.Parent = m_CurrentPractice;
                }
            }

            m_PaymentProvders = new NGWebPayementProviderCollection(cdb, true);
            NGWebPaymentProviderConfigCollection pCfgs = new NGWebPaymentProviderConfigCollection(cdb, m_CurrentPractice);
            // With no stored config, a new one is built from the first provider whose Id is the
            // empty Guid string "00000000-0000-0000-0000-000000000000". Otherwise only the first
            // stored config is used. In both cases the current provider is the first provider
            // matching the config's PaymentProviderId.
            if (pCfgs.Count == 0)
            {
                m_PaymentConfig = new NGWebPaymentProviderConfig(m_CurrentPractice, m_PaymentProvders.FindById(Guid.Empty.ToString())[0]);
            }
            else
            {
                m_PaymentConfig = pCfgs[0];
            }

            m_CurrentPaymentProvider = m_PaymentProvders.FindById(m_PaymentConfig.PaymentProviderId)[0];
            // The config is appended to ProviderConfigs, which the CurrentPaymentProvider setter
            // then searches.
            m_ProviderConfigs.Add(m_PaymentConfig);

            // The category collection starts empty; only the default responses themselves are read
            // from the database.
            m_DefaultResponseCategories = new GaldaRelPracticeDefaultResponseCategoryCollection();
            m_DefaultResponses = new GaldaRelPracticeDefaultResponseCollection(cdb, m_CurrentPractice);
        }

        public void Save(ClientDatabaseConnection cdb)
        {
            // Any step that returns false leaves the block without reaching block.Complete. The
            // writes follow the parent chain set up in Fetch: enterprise, then practice, then each
            // location, each saved and then exported, followed by the payment config, the default
            // responses and the system export.
            using (TransactionalBlock block = new TransactionalBlock(cdb))
            {
                // Repeats the system id fill from Fetch for values that are still empty.
                if (String.IsNullOrEmpty(m_CurrentEnterprise.NXSystemID))
                {
                    m_CurrentEnterprise.NXSystemID = m_GaldaRelSystem.Id;
                }

                if (String.IsNullOrEmpty(m_CurrentPractice.NxSystemId))
                {
                    m_CurrentPractice.NxSystemId = m_GaldaRelSystem.Id;
                }

                if (!m_CurrentEnterprise.Save(cdb, CurrentUser))
                {
                    // Cancel the operation.
                    return;
                }

                if (!m_CurrentEnterprise.Export(cdb, CurrentUser))
                {
                    // Cancel the operation.
                    return;
                }

                if (!m_CurrentPractice.Save(cdb, CurrentUser))
                {
                    // Cancel the operation.
                    return;
                }

                if (!m_CurrentPractice.Export(cdb, CurrentUser))
                {
                    // Cancel the operation.
                    return;
                }

                foreach (GaldaRelLocation l in m_Locations)
                {
                    // Locations added after Fetch may have no system id yet, so each one gets it
                    // here before being saved.
                    if (String.IsNullOrEmpty(l.NxSystemId))
                    {
                        l.NxSystemId = m_GaldaRelSystem.Id;
                    }

                    if (!l.Save(cdb, CurrentUser))
                    {
                        // Cancel the operation.
                        return;
                    }

                    if (!l.Export(cdb, CurrentUser))
                    {
                        // Cancel the operation.
                        return;
                    }
                }

                // The remaining steps also stop the whole save on a false result.
                if (!m_PaymentConfig.Save(cdb, CurrentUser))
                {
                    // Cancel the operation.
                    return;
                }

                if (!m_PaymentConfig.Export(cdb, CurrentUser))
                {
                    // Cancel the operation.
                    return;
                }

                if (!m_DefaultResponses.Save(cdb, CurrentUser))
                {
                    // Cancel the operation.
                    return;
                }

                if (!m_GaldaRelSystem.Export(cdb, CurrentUser))
                {
                    // Cancel the operation.
                    return;
                }

                block.Complete();
            }
        }

        /// <summary>
        /// Only the enterprise, the practice and the locations are checked; the payment config and
        /// the default responses are not validated. The result is empty when nothing is wrong.
        /// </summary>
        public GaldaRel.Core.ValidationErrorsCollection Validate()
        {
            GaldaRel.Core.ValidationErrorsCollection errors = new GaldaRel.Core.ValidationErrorsCollection();

            errors.AddRange(m_CurrentEnterprise.Validate());
            errors.AddRange(m_CurrentPractice.Validate());

            foreach (NGWebObject l in m_Locations)
            {
                errors.AddRange(l.Validate());
            }

            return errors;
        }
    }
}
