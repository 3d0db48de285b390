/*
 * Loads alert types and their messages from PatientInfoDataAccess and keeps them as editable
 * models, then lets a practice alerts form list, add, update and delete the current practice's
 * messages. Data moves between plain transfer classes (AlertType, AlertMessages) and bindable
 * models (AlertTypeModel, AlertMessagesModel) through their constructors and To…Data methods.
 * AlertTypePresenter holds the full type tree plus a flattened, practice-filtered BindingList that
 * duplicate checks and deletes search. The public FilterMessages overload must run before any add,
 * update or delete, because those refresh the form through the stored form reference it sets.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using GalraNo.EMR.BusinessLogic.Common;
using GalraNo.EMR.Data.Common;
using GalraNo.EMR.Security;

namespace GalraNo.EMR.PatientInfoControl
{
	public class DnButtonConfig
	{
		public bool Enabled { get; set; }
		public string Text { get; set; }
		public string ApiUri { get; set; }
		public int? ExternalSystemId { get; set; }
	}

	public class AlertMessages
	{
		public string Id { get; set; }
		public string AlertTypeID { get; set; }
		public string Description { get; set; }
		public string PracticeId { get; set; }
		public string Delete_Ind { get; set; }
        public string Code { get; set; }
        public string Code_System { get; set; }
    }

	/// <summary>
	/// Models compare equal by Id alone and sort by Description with the culture-sensitive string
	/// comparison, so List.Remove and Contains match by Id even across different instances.
	/// </summary>
	public class AlertMessagesModel : INotifyPropertyChanged, IEquatable<AlertMessagesModel>, ICloneable, IComparable<AlertMessagesModel>
	{
		private string _id;
		public string Id
		{
			get => _id;
		    set
			{
				_id = value;
				NotifyPropertyChanged("Id");
			}
		}

		private string _alerttypeid;
		public string AlertTypeID
		{
			get => _alerttypeid;
		    set
			{
				_alerttypeid = value;
				NotifyPropertyChanged("AlertTypeID");
			}
		}

		private string _description;
		public string Description
		{
			get => _description;
		    set
			{
			    if(value.Contains("'"))
			    {
			        value.Replace("'", "''");
			    }
			    _description = value;
				NotifyPropertyChanged("Description");
			}
		}

		private string _practiceid;
		public string PracticeId
		{
			get => _practiceid;
		    set
			{
				_practiceid = value;
				NotifyPropertyChanged("PracticeId");
			}
		}

		private bool _deleted;
		public bool Delete_Ind
		{
			get => _deleted;
		    set
			{
				_deleted = value;
				NotifyPropertyChanged("Delete_Ind");
			}
		}

	    private string _code = string.Empty;
	    public string Code
	    {
	        get => _code;
	        set
	        {
	            _code = value;
	            NotifyPropertyChanged("Code");
	        }
	    }

	    private string _codesystem = string.Empty;
	    public string CodeSystem
	    {
	        get => _codesystem;
	        set
	        {
	            _codesystem = value;
	            NotifyPropertyChanged("CodeSystem");
	        }
	    }


		/// <summary>
		/// Maps the boolean delete flag back to "Y" or "N" and the CodeSystem property back to
		/// Code_System, mirroring the constructor below.
		/// </summary>
		public AlertMessages ToAlertMessagesData()
		{
			var message = new AlertMessages
			{
				Description = _description,
				Id = Id,
				PracticeId = _practiceid,
				Delete_Ind = _deleted ? "Y" : "N",
				AlertTypeID = _alerttypeid,
				Code = _code,
				Code_System = _codesystem
			};
			return message;
		}

		public AlertMessagesModel(AlertMessages a)
		{
			Id = a.Id;
			AlertTypeID = a.AlertTypeID;
			Description = a.Description;
			PracticeId = a.PracticeId;
			// The comparison ignores case, so "y" or "Y" gives true; null or any other text gives
			// false.
			Delete_Ind = string.Compare(a.Delete_Ind, "Y", true) == 0;
            Code = a.Code;
            CodeSystem = a.Code_System;
        }

		public AlertMessagesModel()
		{
		}

		/// <summary>
		/// MemberwiseClone makes a shallow copy, which is enough here because every field is a
		/// string or a bool.
		/// </summary>
		public object Clone()
		{
			return MemberwiseClone();
		}


		public int CompareTo(AlertMessagesModel b)
		{
			return Description.CompareTo(b.Description);
		}
		public event PropertyChangedEventHandler PropertyChanged;
		private void NotifyPropertyChanged(string info)
		{
			if (PropertyChanged != null)
				PropertyChanged(this, new PropertyChangedEventArgs(info));
		}

		public bool Equals(AlertMessagesModel other)
		{
			if (other == null) return false;
			if (Id.Equals(other.Id))
				return true;
			return false;
		}

		/// <summary>
		/// A null argument falls through to object.Equals and yields false; any non-null object of
		/// another type throws instead of returning false.
		/// </summary>
		public override bool Equals(object obj)
		{
			if (obj == null)
				return base.Equals(obj);
			if (!(obj is AlertMessagesModel))
				throw new InvalidCastException("The 'obj' argument is not a AlertMessagesModel object.");
			return Equals(obj as AlertMessagesModel);
		}
	}

    public class AlertsSecurity
    {
        public bool ViewPermission { get; set; }

        public bool AddPermission { get; set; }

        public bool UpdatePermission { get; set; }

        public bool DeletePermission { get; set; }
    }

	public class AlertType
	{
		public string Id { get; set; }
		public string Description { get; set; }
		public List<AlertMessages> Messages { get; set; }
	}

	public class AlertTypeModel : INotifyPropertyChanged, IEquatable<AlertTypeModel>, ICloneable
	{
		public string Id { get; set; }

		public string Description { get; set; }

		public List<AlertMessagesModel> Messages { get; set; }

		/// <summary>
		/// Each child message is converted in list order, so the transfer object keeps the same
		/// message order as the model.
		/// </summary>
		public AlertType ToAlertTypeData()
		{
			var alertType = new AlertType();
			alertType.Description = Description;
			alertType.Id = Id;

			var messages = new List<AlertMessages>();
			for (var i = 0; i < Messages.Count; i++)
			{
				messages.Add(Messages[i].ToAlertMessagesData());
			}
			alertType.Messages = messages;
			return alertType;
		}

		public AlertTypeModel(AlertType a)
		{
			var messages = new List<AlertMessagesModel>();
			Id = a.Id;
			Description = a.Description;
			for (var i = 0; i < a.Messages.Count; i++)
			{
				messages.Add(new AlertMessagesModel(a.Messages[i]));
			}

			Messages = messages;
		}

		public event PropertyChangedEventHandler PropertyChanged;
		private void NotifyPropertyChanged(string info)
		{
			if (PropertyChanged != null)
				PropertyChanged(this, new PropertyChangedEventArgs(info));
		}

		public bool Equals(AlertTypeModel other)
		{
			if (other == null) return false;
			if (Id.Equals(other.Id)) 
				return true;
			return false;
		}

		public override bool Equals(object obj)
		{
			if (obj == null)
				return base.Equals(obj);
			if (!(obj is AlertTypeModel))
				throw new InvalidCastException("The 'obj' argument is not a AlertTypeModel object.");
			return Equals(obj as AlertTypeModel);
		}

		/// <summary>
		/// The shallow copy shares the same Messages list with the original, so edits to messages
		/// through either object show in both.
		/// </summary>
		public object Clone()
		{
			return MemberwiseClone();
		}
	}

	public class AlertTypePresenter
	{
		private List<AlertTypeModel> mAlertsTypemodel;
		public List<AlertTypeModel> AlertTypes => mAlertsTypemodel;

        /// <summary>
        /// After any filter this holds only the current practice's messages; IsDuplicate and
        /// DeletePracticeAlert search this list rather than the full tree.
        /// </summary>
        private BindingList<AlertMessagesModel> mAlertMessagesModel = new BindingList<AlertMessagesModel>();

        private EHRAlertsView mView;
		private frmPracticeAlerts pracAlertView;
		private CurrentEnvManager mCurrentEnv = new CurrentEnvManager();

		/// <summary>
		/// Initialize runs before the view gets the list, so the view receives an already filled
		/// collection rather than an empty one.
		/// </summary>
		public AlertTypePresenter(EHRAlertsView view)
		{
			mView = view;
			mAlertsTypemodel = new List<AlertTypeModel>();
			Initialize();
			mView.AlertTypes = mAlertsTypemodel;
		}

		public bool CanUserManageAlerts()
		{
			var userData = new UserDataAccess();
			return userData.CanUserManageAlerts(Convert.ToInt32(mCurrentEnv.UserId), mCurrentEnv.PracticeId);
		}

		public void FilterMessages(frmPracticeAlerts practiceview)
        {
            pracAlertView = practiceview;
            mAlertMessagesModel = GetFilteredMessages();
            pracAlertView.AlertMessages = mAlertMessagesModel;
        }

        /// <summary>
        /// Relies on pracAlertView having been set by the public overload; it is called after each
        /// add, update and delete so the form reflects the changed tree.
        /// </summary>
        private void FilterMessages()
        {
            mAlertMessagesModel = GetFilteredMessages();
            pracAlertView.AlertMessages = mAlertMessagesModel;
        }

        /// <summary>
        /// Clears and refills the shared list with every message of every type, then returns a new
        /// BindingList of just the current practice's messages; the caller stores that list in the
        /// same field, replacing the unfiltered one. For example, types holding messages from
        /// practices 1 and 2 with the current practice 2 give a list of only practice 2's messages.
        /// </summary>
        private BindingList<AlertMessagesModel> GetFilteredMessages()
        {
            mAlertMessagesModel.Clear();

            for (var i = 0; i < mAlertsTypemodel.Count; i++)
			{
				for (var x = 0; x < mAlertsTypemodel[i].Messages.Count; x++)
				{
					mAlertMessagesModel.Add(mAlertsTypemodel[i].Messages[x]);
				}
			}
			List<AlertMessagesModel> res = mAlertMessagesModel.Where(message => message.PracticeId == mCurrentEnv.PracticeId).ToList();
			return new BindingList<AlertMessagesModel>(res);
        }

        /// <summary>
        /// Clears first, so calling this again reloads from the data source instead of appending
        /// duplicate types.
        /// </summary>
        public void Initialize()
		{
			mAlertsTypemodel.Clear();
			var data = PatientInfoDataAccess.GetAlerts();

			foreach (var alertType in data)
			{
				var alertModel = new AlertTypeModel(alertType);
				mAlertsTypemodel.Add(alertModel);
			}
		}

		/// <summary>
		/// Each flag is true when its permission bit is set in the mask returned for the alerts
		/// item; for example a mask containing only the view and add bits gives View and Add true
		/// and Update and Delete false.
		/// </summary>
		public AlertsSecurity GetSecurity()
		{
			int i = SecurityHelper.GetPermission(SecurityHelper.IDDMR_ALERTS, 'S');
			var alertsSecurity = new AlertsSecurity
			{
				ViewPermission = (i & SecurityHelper.VIEW_PERM) > 0,
				AddPermission = (i & SecurityHelper.ADD_PERM) > 0,
				UpdatePermission = (i & SecurityHelper.MOD_PERM) > 0,
				DeletePermission = (i & SecurityHelper.DEL_PERM) > 0
			};
			return alertsSecurity;
		}

        /// <summary>
        /// Only ids found in the current practice's filtered list are handled; unknown ids are
        /// skipped silently. Each match is flagged deleted, sent to the data layer, removed from
        /// its type by Id and the form is refreshed.
        /// </summary>
        public void DeletePracticeAlert(List<string> alertmessageids)
        {
            // ToList takes a snapshot, so refiltering inside the loop, which replaces
            // mAlertMessagesModel, does not disturb the iteration.
            var myalertmessage = mAlertMessagesModel.Where(alert => alertmessageids.Contains(alert.Id)).ToList();
            for (var i = 0; i < myalertmessage.Count; i++)
			{
                myalertmessage[i].Delete_Ind = true;

                var newalertmessage = myalertmessage[i].ToAlertMessagesData();
                PatientInfoDataAccess.DeletePracticeAlert(newalertmessage);
                var alerttypemodel = mAlertsTypemodel.Where(alert => alert.Id == myalertmessage[i].AlertTypeID).ToList();
                alerttypemodel[0].Messages.Remove(myalertmessage[i]);


                FilterMessages();

            }
        }

        private int IsDuplicate(AlertMessages myMessage)
        {
            // Counts other live messages (Delete_Ind false, different Id) with the same type and description among the
            // current-practice list only. Descriptions must match exactly, including case.
            var ismatch = mAlertMessagesModel.Where(msg => msg.Id != myMessage.Id && msg.AlertTypeID == myMessage.AlertTypeID && msg.Description == myMessage.Description && msg.Delete_Ind == false).ToList();
            return ismatch.Count;
            
        }

        /// <summary>
        /// A fresh upper-case GUID and the current practice id are assigned before the duplicate
        /// check. A duplicate is not saved; its description goes into DupPracticeAlerts for the
        /// caller to report. The method returns true in both cases.
        /// </summary>
        public bool AddPracticeAlert(AlertMessagesModel newmessage, ref List<string> DupPracticeAlerts)
        {
            newmessage.Id = System.Guid.NewGuid().ToString().ToUpper();
            newmessage.PracticeId = mCurrentEnv.PracticeId;

            var pracAlert = newmessage.ToAlertMessagesData();
            if(IsDuplicate(pracAlert) > 0)
                DupPracticeAlerts.Add(pracAlert.Description);
            else
            {
                PatientInfoDataAccess.AddPracticeAlert(pracAlert);
                var alerttypemodel = mAlertsTypemodel.Where(alert => alert.Id == newmessage.AlertTypeID).ToList();
                alerttypemodel[0].Messages.Add(newmessage);
                // Re-sorting after the append keeps each type's messages in Description order, as
                // the Sort call uses CompareTo.
                alerttypemodel[0].Messages.Sort();

                FilterMessages();
            }
            return true;
        }

        /// <summary>
        /// The model's existing Id lets IsDuplicate skip the message itself, so saving an unchanged
        /// description does not count as a duplicate.
        /// </summary>
        public bool UpdatePracticeAlert(AlertMessagesModel updatedmessage, ref List<string> DupPracticeAlerts)
        {

            var pracAlert = updatedmessage.ToAlertMessagesData();

            if (IsDuplicate(pracAlert) > 0)
                DupPracticeAlerts.Add(pracAlert.Description);
            else
            {
                PatientInfoDataAccess.UpdatePracticeAlert(pracAlert);

                // No match means the alert type was changed, so the message is moved from
                // whichever type holds it (found by Id) into the type now named by AlertTypeID.
                var alerttypemodel = mAlertsTypemodel.Where(alert => alert.Messages.Contains(updatedmessage) && alert.Id == updatedmessage.AlertTypeID).ToList();
                if (alerttypemodel.Count == 0)
                {
                    alerttypemodel = mAlertsTypemodel.Where(alert => alert.Messages.Contains(updatedmessage)).ToList();
                    alerttypemodel[0].Messages.Remove(updatedmessage);
                    alerttypemodel = mAlertsTypemodel.Where(alert => alert.Id == updatedmessage.AlertTypeID).ToList();
                    alerttypemodel[0].Messages.Add(updatedmessage);
                }
                else
                {
                    // Removing by Id and adding back replaces any older instance with the same Id
                    // by the updated one, so the stored object matches what was saved.
                    alerttypemodel[0].Messages.Remove(updatedmessage);
                    alerttypemodel[0].Messages.Add(updatedmessage);
                }
                alerttypemodel[0].Messages.Sort();

                FilterMessages();
            }
            return true;
        }

        /// <summary>
        /// Searches every type's messages regardless of practice and returns the first message
        /// whose Id matches, or null when none does.
        /// </summary>
        public AlertMessagesModel SelectAlertType(string alertmessageid)
        {
            for (var i = 0; i < mAlertsTypemodel.Count; i++)
            {
                for (var x = 0; x < mAlertsTypemodel[i].Messages.Count; x++)
                {
                    if (mAlertsTypemodel[i].Messages[x].Id == alertmessageid)
                        return mAlertsTypemodel[i].Messages[x];
                }
            }
            return null;
        }


    }
}
