/*
 * Lists the signed-in user's booked appointments for a presenter and reloads them when the view
 * changes filters or sorting, or deletes rows. All loading goes through loadAppointment, which
 * fetches with the given page settings, sorts the results and replaces both m_Appointments and the
 * presenter's list. The constructor wires the events, supplies the default page settings and, on a
 * first (non-postback) request, loads the list and builds the patient and practice filter lists
 * from it.
 */
using System;
using System.Collections.Generic;
using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.Managers;
using GalraNo.NextMD.Core;
using System.Collections;




namespace GalraNo.NextMD.Models
{
    public class ModelMyAppointments : DataModelBase
    {
        private IPersonAppointments m_Presenter;
        private List<EPMAppointment> m_Appointments;
        /// <summary>
        /// Taken once from the session's current user when the model is built.
        /// </summary>
        private string m_PersonId;

        public ModelMyAppointments(IPersonAppointments presenter,
                                    bool IsPostBack,
                                    ISession session, 
                                    IConfigurationProvider configurationProvider,
                                    ISessionProvider sessionState) 
                                    : base(session, configurationProvider, sessionState)

        {
            m_Presenter = presenter;
            m_PersonId = Session.CurrentUserId;

            m_Presenter.OnAppointmentDeleted +=
                new EventOnMultiAppointmentsAction(m_Presenter_OnAppointmentDeleted);

            m_Presenter.OnAppointmentSelected +=
                new EventOnSingleAppointmentAction(m_Presenter_OnAppointmentSelected);

            m_Presenter.OnPastAppointmentSelected +=
                new EventOnAppointmentReloadAction(m_Presenter_OnPastAppointmentSelected);

            m_Presenter.OnAppointmentReloaded +=
                new EventOnAppointmentReloadAction(m_Presenter_OnAppointmentReloaded);

            m_Presenter.OnSorting += 
                new EventOnSorting(m_Presenter_OnSorting);

            // The presenter calls InitSettings to fill in defaults. filterByOwner and
            // filterPracticeId are not set there, so they keep whatever PageSettings already
            // holds.
            m_Presenter.InitializePageSettings =
                new InitializeIt<PageSettings>(InitSettings);

            SetupView(IsPostBack);
        }

        private void InitSettings(PageSettings settings)
        {
            settings.includePastAppt = false;
            settings.ascendingSort = true;
            settings.includeCanceled = true;
            settings.sortFiled = EPMAppointment.SortField.Appt_Date;
            settings.usePracticeFilter = false;
        }

        public void SetupView(bool IsPostBack)
        {
            // On a postback nothing is fetched here, and m_Appointments stays null until a handler
            // below calls loadAppointment.
            if (!IsPostBack)
            {
                PageSettings settings = m_Presenter.Settings;

                loadAppointment(settings);

                m_Presenter.Patients = ExtractApptUniqueSupplData(m_Appointments,
                                                    EPMAppointment.SortField.Patient_FullName);

                m_Presenter.Practices = ExtractApptUniqueSupplData(m_Appointments,
                                            EPMAppointment.SortField.Pactice_Name);
            }
        }

        /// <summary>
        /// Returns the first entry with a matching id that is not flagged deleted, or null when
        /// none matches.
        /// </summary>
        private EPMAppointment FindAppointmentById(string appointmentId)
        {
            EPMAppointment app = m_Appointments.Find(r => r.AppointmentId == appointmentId && !r.IsDeleted);
            return app;
        }

        /// <summary>
        /// Builds the filter choices for a dropdown, always starting with "All" and an empty key.
        /// For practices A, B, A it yields ("", All), (A, name), (B, name): the first name seen for
        /// each id wins. A null list gives null, and a field other than the two handled gives only
        /// "All".
        /// </summary>
        private NGWebNameValuePair[] ExtractApptUniqueSupplData(
            List<EPMAppointment> lst,
            EPMAppointment.SortField field)
        {
            if (lst == null)
                return null;

            Hashtable hsh = new Hashtable();
            List<NGWebNameValuePair> nvPair = new List<NGWebNameValuePair>();

            if (field == EPMAppointment.SortField.Pactice_Name)
            {
                foreach (EPMAppointment app in lst)
                {
                    if (!hsh.ContainsKey(app.NxPracticeId))
                    {
                        hsh.Add(app.NxPracticeId, app.PracticeName);
                        nvPair.Add(new NGWebNameValuePair(app.NxPracticeId, app.PracticeName));
                    }
                }
            }
            else if (field == EPMAppointment.SortField.Patient_FullName)
            {
                // The patient filter offers only an owner choice, keyed by true.ToString(), that
                // is "True".
                nvPair.Add(new NGWebNameValuePair(true.ToString(), "Owner"));
            }
            nvPair.Insert(0, new NGWebNameValuePair(string.Empty, "All"));
            return nvPair.ToArray();
        }

        /// <summary>
        /// The includePastAppt argument is unused; the stored settings decide what is loaded.
        /// </summary>
        private void m_Presenter_OnAppointmentReloaded(bool includePastAppt)
        {
            PageSettings settings = m_Presenter.Settings;
            loadAppointment(settings);
        }

        /// <summary>
        /// On success, reloads through loadAppointment with the current page settings, so the
        /// cancelled, practice and owner filters and the sort apply. On failure nothing is shown or
        /// reloaded.
        /// </summary>
        private void m_Presenter_OnAppointmentDeleted(EPMAppointment[] appointments, bool includePastAppt)
        {
            AppointmentManager mgr = new AppointmentManager(Session, ConfigurationProvider, SessionState);

            if (mgr.DeleteAppointments(appointments))
            {

                m_Presenter.ShowMessage("Selected appointments had been deleted");
                //re-load from DB Appointments,which had been not deleted
                loadAppointment(m_Presenter.Settings);
            }
        }

        private void m_Presenter_OnAppointmentSelected(EPMAppointment appointment)
        {
            // nothing to do
        }

        /// <summary>
        /// The past-appointment choice is written into the settings, used for the reload, and then
        /// stored back on the presenter so later reloads keep it.
        /// </summary>
        private void m_Presenter_OnPastAppointmentSelected(bool includePastAppt)
        {
            PageSettings settings = m_Presenter.Settings;
            settings.includePastAppt = includePastAppt;

            loadAppointment(settings);
            m_Presenter.Settings = settings;
        }

        private void loadAppointment(PageSettings settings)
        {
            AppointmentManager mgr = new AppointmentManager(Session, ConfigurationProvider, SessionState);
            // The practice id is passed only when usePracticeFilter is on; otherwise null is
            // passed.
            m_Appointments = new List<EPMAppointment>(
                                            mgr.GetBookedAppointments(m_PersonId, settings.includePastAppt,
                                                settings.includeCanceled, 
                                                settings.usePracticeFilter ? settings.filterPracticeId : null,
                                                settings.filterByOwner));

            // The list is sorted in place before ToArray, so the presenter gets a sorted copy in
            // the same order as m_Appointments.
            m_Appointments.Sort(EPMAppointment.GetSortingComparer(settings.sortFiled, settings.ascendingSort));
            m_Presenter.AppointmentList = m_Appointments.ToArray();
        }

        /// <summary>
        /// Uses the settings carried by the event and does not store them back on the presenter.
        /// </summary>
        private void m_Presenter_OnSorting(PageSettings settings)
        {
            loadAppointment(settings);
        }
    }
}
