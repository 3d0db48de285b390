#pragma warning disable 1591

namespace GalraNo.NextMD.Models
{
	/// <summary>
	/// Summary:
	/// This is a model for a new enrollment request.
	/// </summary>
	public class EnrollmentRequestItem : DataModelBase
	{
		/// <summary>
		/// The presenter for this data model
		/// </summary>
		IEnrollmentRequestPresenter m_Presenter;

		/// <summary>
		/// The EnrollmentRequestManager for the new request.
		/// </summary>
		GalraNo.NextMD.Contracts.IEnrollmentRequestManager m_Manager;

		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="presenter">The presenter.</param>
		/// <param name="session">The session.</param>
		public EnrollmentRequestItem(IEnrollmentRequestPresenter presenter, ref NextMDSessionGlobals session)
			: base(ref session)
		{
			// Loads the request only when the presenter has none, so a request it already holds is
			// never overwritten with a fresh fetch.
			m_Presenter = presenter;
			m_Manager = new GalraNo.NextMD.Managers.EnrollmentRequestManager(session);

			if (m_Presenter.Request == null)
			{
				//Populate the presenter request.
				GalraNo.NextMD.Contracts.IEnrollmentRequest enrollmentRequest = m_Manager.FetchRequestItem(presenter.RequestId);
				// Whatever the fetch returns, null included, is assigned as is.
				m_Presenter.Request = enrollmentRequest;
			}
		}

		/// <summary>
		/// Updates the status.
		/// </summary>
		/// <param name="enrollmentRequest">The enrollment request.</param>
		public void UpdateStatus(GalraNo.NextMD.Contracts.EnrollmentRequest enrollmentRequest)
		{
			//Update the enrollment status
			m_Manager.SaveEnrollmentRequest(enrollmentRequest);
		}
       
	}
}
