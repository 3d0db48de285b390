/*
 * Shows hover drop-downs on the patient info bar: the alerts button lists the stored alert rows,
 * and the weight label loads the patient's vital signs into a table. Each handler hosts its
 * control in a HoverDropDown under the hovered control, keeps it in m_lastDropDown and caps its
 * height at the space left below it on the active screen.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

using GalraNo.EMR.Cache;

using GalraNo.EMR.Data;
using GalraNo.EMR.Data.VitalSigns;

using GalraNo.EMR.Security;

using GalraNo.Controls;
using GalraNo.Core.ExceptionHandling;

namespace GalraNo.EMR.PatientInfoControl {
	/// <summary>
	/// Class for Displaying  Person Name Allergies and Alerts
	/// </summary>
	public partial class PatientInfoBar : UserControl {

		#region Events.Event handlers & Delegates

		void btnAlerts_MouseHover(object sender, EventArgs e) {
			try {
				// Nothing opens when there are no alerts or the user lacks permission to view
				// them.
				if (m_alertsData == null || m_alertsData.Count() == 0 || !SecurityPermissions.CanViewAlerts) {
					return;
				}
				// Screen Y just below the button plus a 10 pixel margin; a button at 500 with
				// height 24 gives 534, so on a 1080 high screen the list may grow to 546.
				int y = (btnAlerts.RectangleToScreen(btnAlerts.ClientRectangle).Y + btnAlerts.Height + 10);
				int screenHeight = GetActiveScreenHeight(this);
				ToolStripControlHost hostDropDown = new ToolStripControlHost(m_alertsHover);
				m_lastDropDown = new HoverDropDown(btnAlerts);
				m_lastDropDown.Items.Add(hostDropDown);
				m_alertsHover.SetMaxHeight(screenHeight - y);
				m_alertsHover.SetRows(m_alertsData);
				m_lastDropDown.Show(btnAlerts, btnAlerts.ClientRectangle.X, btnAlerts.Height);

			}
			catch (Exception ex) {
				ExceptionHandler.HandleException(ex);
			}
		}

		private void lblWeightHeader_MouseHover(object sender, EventArgs e) {
		}

		private void lblWeight_MouseHover(object sender, EventArgs e) {

			
			try {
				if (lblWeight.Visible) {
					vsda = new VitalSignsDataAccess();
					m_vitalsignsData = new List<VitalSignsData>();
					int age;
					List<VitalSignsModel> vitalModel = new List<VitalSignsModel>();
					// Vitals are fetched again on every hover for the current person, enterprise
					// and practice.
					m_vitalsignsData = vsda.GetVitals(CurrentEnv.person_id, CurrentEnv.enterprise_id, CurrentEnv.practice_id, false);
					// An empty result returns before any drop-down is built.
					if (m_vitalsignsData == null || m_vitalsignsData.Count() == 0) {
						return;
					}
					foreach (VitalSignsData vital in m_vitalsignsData) {
						VitalSignsModel MyVitals = new VitalSignsModel(vital);
						vitalModel.Add(MyVitals);
					}
					age = PatientAge(m_personData);
					m_vitalsignsHover = new HoverTableControl(vitalModel, age);
					// Unlike the alerts drop-down, no margin is added here.
					int y = (lblWeight.RectangleToScreen(lblWeight.ClientRectangle).Y + lblWeight.Height);
					int screenHeight = GetActiveScreenHeight(this);
					ToolStripControlHost hostDropDown = new ToolStripControlHost(m_vitalsignsHover);
					m_lastDropDown = new HoverDropDown(lblWeight);
					m_lastDropDown.Items.Add(hostDropDown);
					m_vitalsignsHover.SetMaxHeight(screenHeight - y);
					m_lastDropDown.Show(lblWeight, lblWeight.ClientRectangle.X, lblWeight.Height);
				}
			} catch (Exception ex) {
				ExceptionHandler.HandleException(ex);
			}
		}
		#endregion Events

		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose(bool disposing) {
			if (disposing && (components != null)) {
				components.Dispose();
			}
			base.Dispose(disposing);
		}
	}
}
