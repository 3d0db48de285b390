/*
 * Holds one practice's patient info bar settings and stores them as a single row of the
 * patient_info_bar_settings table, keyed by practice_id. A new instance starts with defaults: the
 * bar is disabled, MRN, insurance and nickname are shown, the other show flags are off and all
 * name strings are empty. Load copies the stored row into the properties and Save writes them
 * back, inserting the row when none exists. Both need PracticeId set first, and Save also needs
 * UserId. IsPatientBarEnabled reads only the enable flag, without an instance, and every method
 * turns a database failure into a logged false.
 */
using System;
using GalraNo.Core;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Data;

namespace GalraNo.EMR.PatientInfoControl
{
	public class PatientInfoBarSettings
	{
		#region Constants

		public const int TemplateDisplayNameMaxLength = 60;
		public const int TemplateColumnNameMaxLength = 30;
		public const string RestrictedViewPerms = "(Restricted)";

		#endregion

		#region Constructor

		/// <summary>
		/// Strings start empty rather than null, so saving an untouched instance writes empty
		/// names. IsAlertsEnabled is not set here and keeps the language default false until Load
		/// assigns it.
		/// </summary>
		public PatientInfoBarSettings()
		{
			UserId = string.Empty;
			PracticeId = string.Empty;
			IsEnabled = false;
			ShowMRN = true;
			ShowInsurance = true;
			ShowNickname = true;
			ShowParentGuardian = false;
			ShowPreferredLanguage = false;
			ShowNextMD = false;
            ShowEnterpriseChart = false;
            ShowEPMAlerts = false;

			PopupTemplate1LongName = string.Empty;
			PopupTemplate1ShortName = string.Empty;
			PopupTemplate2LongName = string.Empty;
			PopupTemplate2ShortName = string.Empty;
			PopupTemplate3LongName = string.Empty;
			PopupTemplate3ShortName = string.Empty;

			TemplateField1TableName = string.Empty;
			TemplateField1FieldLongName = string.Empty;
			TemplateField1FieldShortName = string.Empty;
			TemplateField2TableName = string.Empty;
			TemplateField2FieldLongName = string.Empty;
			TemplateField2FieldShortName = string.Empty;
			TemplateField3TableName = string.Empty;
			TemplateField3FieldLongName = string.Empty;
			TemplateField3FieldShortName = string.Empty;
		}

		#endregion

		#region Properties

		/// <summary>
		/// Save writes this value to both created_by and modified_by. Load never reads it, so the
		/// caller must set it before Save.
		/// </summary>
		public string UserId { get; set; }
		/// <summary>
		/// Selects the table row for both Load and Save, and both methods throw when it is null or
		/// empty.
		/// </summary>
		public string PracticeId { get; set; }
		public bool IsEnabled { get; set; }
		public bool ShowMRN { get; set; }
		public bool ShowInsurance { get; set; }
		public bool ShowNickname { get; set; }
		public bool ShowParentGuardian { get; set; }
		public bool ShowPreferredLanguage { get; set; }
		public bool ShowNextMD { get; set; }
        public bool ShowEnterpriseChart { get; set; }
        public bool ShowEPMAlerts { get; set; }
        /// <summary>
        /// Filled by Load from PatientInfoDataAccess rather than from the settings row, and Save
        /// does not write it.
        /// </summary>
        public bool IsAlertsEnabled { get; set; }

		/// <summary>
		/// Three popup template slots, each with a long and a short name, stored in the
		/// popup_templateN_lname and popup_templateN_sname columns.
		/// </summary>
		public string PopupTemplate1LongName { get; set; }
		public string PopupTemplate1ShortName { get; set; }
		public string PopupTemplate2LongName { get; set; }
		public string PopupTemplate2ShortName { get; set; }
		public string PopupTemplate3LongName { get; set; }
		public string PopupTemplate3ShortName { get; set; }

		/// <summary>
		/// Three template field slots, each a table name plus the field's long and short names,
		/// stored in the matching template_fieldN columns.
		/// </summary>
		public string TemplateField1TableName { get; set; }
		public string TemplateField1FieldLongName { get; set; }
		public string TemplateField1FieldShortName { get; set; }
		public string TemplateField2TableName { get; set; }
		public string TemplateField2FieldLongName { get; set; }
		public string TemplateField2FieldShortName { get; set; }
		public string TemplateField3TableName { get; set; }
		public string TemplateField3FieldLongName { get; set; }
		public string TemplateField3FieldShortName { get; set; }

		#endregion

		#region Methods

		/// <summary>
		/// Does not check practiceId. It runs one scalar query, and any exception is passed to
		/// ExceptionHandler and reported as false, the same answer as a disabled bar.
		/// </summary>
		public static bool IsPatientBarEnabled(string practiceId)
		{
			try
			{
				using (var client = new DatabaseClient(InstanceMgr.ProcessInstance))
				{
					var sql = "SELECT enable_info_bar_ind FROM patient_info_bar_settings WHERE practice_id = @practice_id ";
					// The scalar result is cast to NGValue so that GetBooleanSafe can turn the
					// stored flag into a bool.
					return ((NGValue)client.ExecuteSmartValue(sql, new SmartParam("@practice_id", practiceId))).GetBooleanSafe();
				}
			}
			catch (Exception ex)
			{
				ExceptionHandler.HandleException(ex);
				return false;
			}
		}

		public bool Save()
		{
			// These checks sit outside the try block, so the ArgumentNullException reaches the
			// caller instead of becoming a logged false.
			if (string.IsNullOrEmpty(UserId))
			{
				throw new ArgumentNullException("UserId cannot be null or empty.");
			}

			if (string.IsNullOrEmpty(PracticeId))
			{
				throw new ArgumentNullException("PracticeId cannot be null or empty.");
			}

			try
			{
				using (var client = new DatabaseClient(InstanceMgr.ProcessInstance))
				{
					// All columns are selected, so the row written back by Update carries every
					// field of the table.
					var sql = "SELECT * FROM patient_info_bar_settings WHERE practice_id = @practice_id ";
					using (var dtPatientInfoBarSettings = new SmartDataTable(sql, client, new SmartParam("@practice_id", PracticeId)))
					{
						SmartRow drPatientInfoBarSettings;

						// An empty result means this practice has no settings yet, so a fresh row
						// is built. Otherwise the first returned row is edited in place, and any
						// further rows are left untouched.
						if (dtPatientInfoBarSettings.Count == 0)
						{
							drPatientInfoBarSettings = dtPatientInfoBarSettings.NewRow();
						}
						else
						{
							drPatientInfoBarSettings = dtPatientInfoBarSettings[0];
						}

						drPatientInfoBarSettings["practice_id"] = new SmartValue(PracticeId);
						// Flags are stored as the characters 'Y' and 'N'. For example, IsEnabled =
						// true writes 'Y' to enable_info_bar_ind.
						drPatientInfoBarSettings["enable_info_bar_ind"] = new SmartValue(IsEnabled ? 'Y' : 'N');
						drPatientInfoBarSettings["show_mrn_ind"] = new SmartValue(ShowMRN ? 'Y' : 'N');
						drPatientInfoBarSettings["show_insurance_ind"] = new SmartValue(ShowInsurance ? 'Y' : 'N');
						drPatientInfoBarSettings["show_nickname_ind"] = new SmartValue(ShowNickname ? 'Y' : 'N');
						drPatientInfoBarSettings["show_parent_guard_ind"] = new SmartValue(ShowParentGuardian ? 'Y' : 'N');
						drPatientInfoBarSettings["show_pref_lang_ind"] = new SmartValue(ShowPreferredLanguage ? 'Y' : 'N');
						drPatientInfoBarSettings["show_nextmd_ind"] = new SmartValue(ShowNextMD ? 'Y' : 'N');
                        drPatientInfoBarSettings["show_enterprise_chart_ind"] = new SmartValue(ShowEnterpriseChart ? 'Y' : 'N');
                        drPatientInfoBarSettings["show_epm_alerts_ind"] = new SmartValue(ShowEPMAlerts ? 'Y' : 'N');
						drPatientInfoBarSettings["popup_template1_lname"] = new SmartValue(PopupTemplate1LongName);
						drPatientInfoBarSettings["popup_template1_sname"] = new SmartValue(PopupTemplate1ShortName);
						drPatientInfoBarSettings["popup_template2_lname"] = new SmartValue(PopupTemplate2LongName);
						drPatientInfoBarSettings["popup_template2_sname"] = new SmartValue(PopupTemplate2ShortName);
						drPatientInfoBarSettings["popup_template3_lname"] = new SmartValue(PopupTemplate3LongName);
						drPatientInfoBarSettings["popup_template3_sname"] = new SmartValue(PopupTemplate3ShortName);
						drPatientInfoBarSettings["template_field1_table_name"] = new SmartValue(TemplateField1TableName);
						drPatientInfoBarSettings["template_field1_field_lname"] = new SmartValue(TemplateField1FieldLongName);
						drPatientInfoBarSettings["template_field1_field_sname"] = new SmartValue(TemplateField1FieldShortName);
						drPatientInfoBarSettings["template_field2_table_name"] = new SmartValue(TemplateField2TableName);
						drPatientInfoBarSettings["template_field2_field_lname"] = new SmartValue(TemplateField2FieldLongName);
						drPatientInfoBarSettings["template_field2_field_sname"] = new SmartValue(TemplateField2FieldShortName);
						drPatientInfoBarSettings["template_field3_table_name"] = new SmartValue(TemplateField3TableName);
						drPatientInfoBarSettings["template_field3_field_lname"] = new SmartValue(TemplateField3FieldLongName);
						drPatientInfoBarSettings["template_field3_field_sname"] = new SmartValue(TemplateField3FieldShortName);
						// The creation and modification columns are all set on every call, so
						// updating an existing row also replaces created_by and create_timestamp
						// with the current user and time.
						drPatientInfoBarSettings["created_by"] = new SmartValue(UserId);
						drPatientInfoBarSettings["modified_by"] = new SmartValue(UserId);
						drPatientInfoBarSettings["create_timestamp"] = SmartValue.GetDate();
						drPatientInfoBarSettings["modify_timestamp"] = SmartValue.GetDate();

						// This repeats the Count test above. A row made by NewRow is added only
						// now, after its values are set, while an existing row already belongs to
						// the table.
						if (dtPatientInfoBarSettings.Count == 0)
						{
							dtPatientInfoBarSettings.Add(drPatientInfoBarSettings);
						}
						// Writes the pending insert or change to the database. Only after this
						// succeeds does the method return true.
						dtPatientInfoBarSettings.Update();

						return true;
					}
				}
			}
			catch (Exception ex)
			{
				ExceptionHandler.HandleException(ex);
				return false;
			}
		}

		/// <summary>
		/// Requires PracticeId. It overwrites the display properties from the stored row and always
		/// refreshes IsAlertsEnabled.
		/// </summary>
		public bool Load()
		{
			if (string.IsNullOrEmpty(PracticeId))
			{
				throw new ArgumentNullException("PracticeId cannot be null or empty.");
			}

			try
			{
				using (var client = new DatabaseClient(InstanceMgr.ProcessInstance))
				{
					// Columns are listed explicitly, so any column read below must also be named
					// here, as show_epm_alerts_ind is at the end.
					var sql = "SELECT enable_info_bar_ind, show_mrn_ind, show_insurance_ind, show_nickname_ind, show_parent_guard_ind, " +
                        "show_pref_lang_ind, show_nextmd_ind, show_enterprise_chart_ind, popup_template1_lname, popup_template1_sname, " +
						"popup_template2_lname, popup_template2_sname, popup_template3_lname, popup_template3_sname, template_field1_table_name, " +
						"template_field1_field_lname, template_field1_field_sname, template_field2_table_name, template_field2_field_lname, " +
						"template_field2_field_sname, template_field3_table_name, template_field3_field_lname, template_field3_field_sname, show_epm_alerts_ind " +
						"FROM patient_info_bar_settings WHERE practice_id = @practice_id ";

					using (var dtPatientInfoBarSettings = new SmartDataTable(sql, client, new SmartParam("@practice_id", PracticeId)))
					{
						// When no row exists for the practice, the properties keep their current
						// values, for a new instance the constructor defaults, and the method
						// still returns true.
						if (dtPatientInfoBarSettings.Count > 0)
						{
							// GetBoolean turns each stored 'Y'/'N' indicator back into the
							// matching property.
							IsEnabled = dtPatientInfoBarSettings[0]["enable_info_bar_ind"].GetBoolean();
							ShowMRN = dtPatientInfoBarSettings[0]["show_mrn_ind"].GetBoolean();
							ShowInsurance = dtPatientInfoBarSettings[0]["show_insurance_ind"].GetBoolean();
							ShowNickname = dtPatientInfoBarSettings[0]["show_nickname_ind"].GetBoolean();
							ShowParentGuardian = dtPatientInfoBarSettings[0]["show_parent_guard_ind"].GetBoolean();
							ShowPreferredLanguage = dtPatientInfoBarSettings[0]["show_pref_lang_ind"].GetBoolean();
							ShowNextMD = dtPatientInfoBarSettings[0]["show_nextmd_ind"].GetBoolean();
							ShowEnterpriseChart = dtPatientInfoBarSettings[0]["show_enterprise_chart_ind"].GetBoolean();
                            ShowEPMAlerts = dtPatientInfoBarSettings[0]["show_epm_alerts_ind"].GetBoolean();
							// Name columns are read with GetString, so the three popup template
							// slots and three template field slots come back in the same order
							// that Save writes them.
							PopupTemplate1LongName = dtPatientInfoBarSettings[0]["popup_template1_lname"].GetString();
							PopupTemplate1ShortName = dtPatientInfoBarSettings[0]["popup_template1_sname"].GetString();
							PopupTemplate2LongName = dtPatientInfoBarSettings[0]["popup_template2_lname"].GetString();
							PopupTemplate2ShortName = dtPatientInfoBarSettings[0]["popup_template2_sname"].GetString();
							PopupTemplate3LongName = dtPatientInfoBarSettings[0]["popup_template3_lname"].GetString();
							PopupTemplate3ShortName = dtPatientInfoBarSettings[0]["popup_template3_sname"].GetString();
							TemplateField1TableName = dtPatientInfoBarSettings[0]["template_field1_table_name"].GetString();
							TemplateField1FieldLongName = dtPatientInfoBarSettings[0]["template_field1_field_lname"].GetString();
							TemplateField1FieldShortName = dtPatientInfoBarSettings[0]["template_field1_field_sname"].GetString();
							TemplateField2TableName = dtPatientInfoBarSettings[0]["template_field2_table_name"].GetString();
							TemplateField2FieldLongName = dtPatientInfoBarSettings[0]["template_field2_field_lname"].GetString();
							TemplateField2FieldShortName = dtPatientInfoBarSettings[0]["template_field2_field_sname"].GetString();
							TemplateField3TableName = dtPatientInfoBarSettings[0]["template_field3_table_name"].GetString();
							TemplateField3FieldLongName = dtPatientInfoBarSettings[0]["template_field3_field_lname"].GetString();
							TemplateField3FieldShortName = dtPatientInfoBarSettings[0]["template_field3_field_sname"].GetString();
						}
                        
                        // set the IsAlertsEnabled flag after loading the other settings ...
                        this.IsAlertsEnabled = PatientInfoDataAccess.IsAlertsEnabled();

						return true;
					}
				}
			}
			catch (Exception ex)
			{
				// Failures in the query or in the alerts lookup end here. Properties assigned
				// before the failure keep their new values, so the instance can be left partly
				// loaded.
				ExceptionHandler.HandleException(ex);
				return false;
			}
		}

		#endregion
	}
}
