using System;
using System.ComponentModel;
using System.Linq;

namespace GalraNo.EMR.PatientInfoControl
{
    /// <summary>
    /// One patient alert as the alert screens bind it: the alert's source (alert type) and message, comment and
    /// acknowledgement, the flag and disruptive marks as check values, and whether it is new, changed or
    /// removed since it was read (patient_alerts_ehr, through EHRAlert).
    /// </summary>
    public class EHRAlertModel : INotifyPropertyChanged, ICloneable
    {
        public enum EHRAlertStatusFlag
        {
            Unmodified,
            New,
            Modified,
            Deleted
        }

        private string m_comment = string.Empty;
        private bool m_flagInd;
        private bool m_disruptiveInd;
        private string m_acknowledgeBy = string.Empty;
        private string m_messageTypeId;

        public EHRAlertModel()
        {
            Delete_Ind = "N";
            ObjectStatus = EHRAlertStatusFlag.Unmodified;
        }

        /// <summary>An alert read from the database ("Y" marks read as checked).</summary>
        public EHRAlertModel(EHRAlert alert) : this()
        {
            AlertId = alert.AlertId;
            SourceTypeID = alert.SourceTypeID;
            SourceDescription = alert.SourceDescription;
            m_messageTypeId = alert.MessageTypeID;
            MessageDescription = alert.MessageDescription;
            m_comment = alert.Comment;
            m_flagInd = IsYes(alert.Flag_Ind);
            m_disruptiveInd = IsYes(alert.Disruptive_Ind);
            Delete_Ind = alert.Delete_Ind;
            m_acknowledgeBy = alert.Acknowledge_By;
            Acknowledgement_ByID = alert.Acknowledgement_ByID;
            Acknowledgement_UserName = alert.Acknowledgement_UserName;
            IsUserDefined = alert.IsUserDefined;
            Code = alert.Code;
            CodeSystem = alert.CodeSystem;
        }

        /// <summary>A new alert of the alert type's message of that id.</summary>
        public EHRAlertModel(AlertTypeModel alertType, string messageTypeId) : this()
        {
            SourceTypeID = alertType.Id;
            SourceDescription = alertType.Description;
            m_messageTypeId = messageTypeId;
            var message = alertType.Messages == null ? null : alertType.Messages.FirstOrDefault(m => m.Id == messageTypeId);
            MessageDescription = message == null ? string.Empty : message.Description;
            ObjectStatus = EHRAlertStatusFlag.New;
        }

        public bool Disruptive_Ind
        {
            get { return m_disruptiveInd; }
            set { m_disruptiveInd = value; OnPropertyChanged("Disruptive_Ind"); }
        }

        public bool Flag_Ind
        {
            get { return m_flagInd; }
            set { m_flagInd = value; OnPropertyChanged("Flag_Ind"); }
        }

        public string SourceTypeID { get; set; }
        public string SourceDescription { get; set; }

        public string MessageTypeID
        {
            get { return m_messageTypeId; }
            set { m_messageTypeId = value; OnPropertyChanged("MessageTypeID"); }
        }

        public string MessageDescription { get; set; }

        public string Comment
        {
            get { return m_comment; }
            set { m_comment = value; OnPropertyChanged("Comment"); }
        }

        public string AlertId { get; set; }
        public string Delete_Ind { get; set; }

        /// <summary>Who must acknowledge the alert: "P" a provider, "U" any user.</summary>
        public string Acknowledge_By
        {
            get { return m_acknowledgeBy; }
            set { m_acknowledgeBy = value; OnPropertyChanged("Acknowledge_By"); }
        }

        public int? Acknowledgement_ByID { get; set; }
        public string Acknowledgement_UserName { get; set; }
        public EHRAlertStatusFlag ObjectStatus { get; set; }
        public bool IsUserDefined { get; set; }
        public string Code { get; set; }
        public string CodeSystem { get; set; }

        /// <summary>Sets the comment, the marks and the acknowledgement back to those of a new alert.</summary>
        public void Clear()
        {
            Comment = string.Empty;
            Flag_Ind = false;
            Disruptive_Ind = false;
            Acknowledge_By = string.Empty;
        }

        /// <summary>The alert as the data access writes it ("Y"/"N" marks).</summary>
        public EHRAlert ToEHRAlert()
        {
            var alert = new EHRAlert
            {
                SourceDescription = SourceDescription,
                MessageDescription = MessageDescription,
                Comment = Comment,
                Flag_Ind = Flag_Ind ? "Y" : "N",
                Disruptive_Ind = Disruptive_Ind ? "Y" : "N",
                Delete_Ind = Delete_Ind,
                Acknowledge_By = Acknowledge_By,
                Acknowledgement_ByID = Acknowledgement_ByID,
                Acknowledgement_UserName = Acknowledgement_UserName,
                IsUserDefined = IsUserDefined,
                Code = Code,
                CodeSystem = CodeSystem
            };
            if (SourceTypeID != null) alert.SourceTypeID = SourceTypeID;
            if (MessageTypeID != null) alert.MessageTypeID = MessageTypeID;
            if (AlertId != null) alert.AlertId = AlertId;
            return alert;
        }

        public object Clone()
        {
            var copy = (EHRAlertModel)MemberwiseClone();
            copy.PropertyChanged = null;
            return copy;
        }

        public event PropertyChangedEventHandler PropertyChanged;

        private void OnPropertyChanged(string name)
        {
            PropertyChangedEventHandler handler = PropertyChanged;
            if (handler != null)
                handler(this, new PropertyChangedEventArgs(name));
        }

        private static bool IsYes(string indicator)
        {
            return string.Equals(indicator, "Y", StringComparison.OrdinalIgnoreCase);
        }
    }
}
