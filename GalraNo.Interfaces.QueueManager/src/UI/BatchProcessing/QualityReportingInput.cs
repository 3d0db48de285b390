using System;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Contracts.UI.BatchProcessing;
using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing;

namespace GalraNo.Interfaces.QueueManager.UI.BatchProcessing
{
	/// <summary>
	/// Implementation of the <see cref="IQualityReportingInput"/> interface.
	/// </summary>
	public class QualityReportingInput : IQualityReportingInput
	{
		#region Constructors

		/// <summary>
		/// Instantiates a <see cref="QualityReportingInput"/> instance.
		/// </summary>
		/// <param name="user">The user processing reports.</param>
		public QualityReportingInput(
			IUser user,
			IQualityReportingBL reportingBL
			)
		{
			// Both dependencies are required, because every form that GetInput opens receives
			// them.
			if (user == null)
			{
				throw new ArgumentNullException("User");
			}

			if (reportingBL == null)
			{
				throw new ArgumentNullException("ReportingBL");
			}

			User = user;
			ReportingBL = reportingBL;
		}

		#endregion

		#region Properties

		/// <summary>
		/// The user processing reports.
		/// </summary>
		private IUser User
		{
			get;
			set;
		}

		/// <summary>
		/// The BL that handles interaction with the report processing system.
		/// </summary>
		private IQualityReportingBL ReportingBL
		{
			get;
			set;
		}

		#endregion

		#region Methods

		/// <summary>
		/// This opens a new quality-reporting form as a modal dialog. It returns only after the
		/// user closes the form, and it returns nothing from the dialog.
		/// </summary>
		public void GetInput()
		{
			QualityReportingForm f = new QualityReportingForm(User, ReportingBL);
			f.ShowDialog();
		}

		#endregion
	}
}
