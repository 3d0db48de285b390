/*
 * Acts as the GaldaRel UI's service locator and object factory. It owns a database connection
 * created at construction and holds session and services objects that callers assign later.
 * GetService hands out the session, the connection or the provider itself. CreateInstance builds
 * objects and passes them this provider or the services object, depending on what they implement.
 * The person lookup type is instead created as a COM object configured from the session's
 * enterprise, practice and user, and disposing the provider disposes the connection.
 */
using System;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.UI;


namespace GalraNo.GaldaRel
{
    class ServiceProvider : IServiceProvider, IGaldaRelFactory, IDisposable
    { 
        /// <summary>
        /// Created in the constructor and released by Dispose(true); it is the only member this
        /// class disposes.
        /// </summary>
        ClientDatabaseConnection m_DB;
        /// <summary>
        /// Null until the Session setter runs. The person lookup path reads CurrentEnterprise,
        /// CurrentPractice and CurrentUser from it, so it must be set before that type is
        /// requested.
        /// </summary>
        GaldaRelSessionGlobals m_Session;
        GaldaRelServices m_Services;

        internal ServiceProvider()
        {
            m_DB = new ClientDatabaseConnection();
        }

        internal GaldaRelSessionGlobals Session
        {
            get { return m_Session; }
            set { m_Session = value; }
        }

        internal GaldaRelServices Services
        {
            get { return m_Services; }
            set { m_Services = value; }
        }

        internal ClientDatabaseConnection DB
        {
            get { return m_DB; }
        }

        /// <summary>
        /// Automatically creates an instance of the requested type
        /// consuming any necessary services
        /// </summary>
        internal T CreateInstance<T>()
        {
            // The interface method is implemented explicitly and so is reachable only through an
            // IGaldaRelFactory reference; this cast lets code holding the class call it.
            return ((IGaldaRelFactory)this).CreateInstance<T>();
        }



        #region IServiceProvider Members

        /// <summary>
        /// Matches the exact requested type only; a base type or interface of the session or
        /// connection gets null, as does any unlisted type.
        /// </summary>
        object IServiceProvider.GetService(Type serviceType)
        {
            if (serviceType == typeof(GaldaRelSessionGlobals))
                return this.m_Session;

            if (serviceType == typeof(ClientDatabaseConnection))
                return this.m_DB;

            if (serviceType == typeof(IGaldaRelFactory))
                return this;

            return null;
        }

        /// <summary>
        /// Automatically instantiates an object and consumes
        /// any necessary data
        /// </summary>
        T IGaldaRelFactory.CreateInstance<T>()
        {
            T item = default(T);

            try
            {
                // Configures a search-only, patients-only lookup scoped to the current enterprise
                // and practice. int.Parse throws if the user Id is not numeric, and neither catch
                // block below handles that exception.
                if (typeof(T) == typeof(GalraNo.GaldaRel.Interop.INGCPersonLookup))
                {
                    item = (T)GalraNo.GaldaRel.Interop.ComObjects.CreateZENREROPersonLookup(UtilityFunctions.GetExecutableFolder());
                    (item as GalraNo.GaldaRel.Interop.INGCPersonLookup).AddModifyPatient = false;
                    (item as GalraNo.GaldaRel.Interop.INGCPersonLookup).AddModifyPerson = false;
                    (item as GalraNo.GaldaRel.Interop.INGCPersonLookup).EnterpriseID = m_Session.CurrentEnterprise.EMRId;
                    (item as GalraNo.GaldaRel.Interop.INGCPersonLookup).Mode = Interop.SearchModes.PersonLookup;
                    (item as GalraNo.GaldaRel.Interop.INGCPersonLookup).PracticeID = m_Session.CurrentPractice.PracticeId;
                    (item as GalraNo.GaldaRel.Interop.INGCPersonLookup).ReturnPatientsOnly = true;
                    (item as GalraNo.GaldaRel.Interop.INGCPersonLookup).SearchOnly = true;
                    (item as GalraNo.GaldaRel.Interop.INGCPersonLookup).EnrollStatus = "B,F";
                    (item as GalraNo.GaldaRel.Interop.INGCPersonLookup).User = int.Parse(m_Session.CurrentUser.Id);
                    (item as GalraNo.GaldaRel.Interop.INGCPersonLookup).SourceApp = Interop.SourceApps.NexTech;
                }

                else if (typeof(T) == typeof(IGaldaRelFactory))
                    item = (T)((object)this);

                else
                {
                    // T needs a public parameterless constructor; the new object then gets this
                    // provider if it is a service consumer, and the current services object if it
                    // is a form.
                    item = (T)Activator.CreateInstance(typeof(T));
                    if (item is IServiceConsumer)
                        ((IServiceConsumer)item).ServiceProvider = this;

                    if (item is FormBase)
                        (item as FormBase).GaldaRelServices = m_Services;
                }
            }
            catch (System.ComponentModel.Win32Exception win32Ex)
            {
                // An object created before the failure is disposed rather than leaked; item is
                // still default if the failure came during construction.
                if (item != null && item is IDisposable)
                    (item as IDisposable).Dispose();

                item = default(T);
                System.Windows.Forms.MessageBox.Show(
                    "Not Enough Memory to complete the requested action" + Environment.NewLine +
                    "Please close unused GalraNo application windows."
                   ,"Not Enough Memory To Complete Requested Action"
                   ,System.Windows.Forms.MessageBoxButtons.OK
                   , System.Windows.Forms.MessageBoxIcon.Hand
                   , System.Windows.Forms.MessageBoxDefaultButton.Button1
                );
                // ShowGUI is set on the handler type itself, so it stays false after this call
                // returns.
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(win32Ex);
                return default(T);
            }
            catch (OutOfMemoryException memEx)
            {
                // Same recovery as the Win32 case: the caller receives default(T), null for
                // reference types, and has to check for it.
                if (item != null && item is IDisposable)
                    (item as IDisposable).Dispose();

                item = default(T);
                System.Windows.Forms.MessageBox.Show(
                    "Not Enough Memory to complete the requested action" + Environment.NewLine +
                    "Please close unused GalraNo application windows."
                   ,"Not Enough Memory To Complete Requested Action"
                   ,System.Windows.Forms.MessageBoxButtons.OK
                   , System.Windows.Forms.MessageBoxIcon.Hand
                   , System.Windows.Forms.MessageBoxDefaultButton.Button1
                );
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(memEx);
                return default(T);
            }
            return item;
        }

        #endregion




        void IDisposable.Dispose()
        {
            // Finalization is suppressed first, so the finalizer's Dispose(false) does not run for
            // this object afterwards.
            GC.SuppressFinalize(this);
            Dispose(true);
        }

        /// <summary>
        /// Dispose(false), reached only from the finalizer, does nothing.
        /// </summary>
        private void Dispose(bool disposing)
        {
            if (disposing)
            {
                m_DB.Dispose();
            }
        }

        ~ServiceProvider()
        {
            Dispose(false);
        }
    }
}
