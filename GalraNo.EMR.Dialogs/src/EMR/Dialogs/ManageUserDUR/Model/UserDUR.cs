namespace GalraNo.EMR.Dialogs.ManageUserDUR.Model
{
    /// <summary>
    /// One grid row for a suppressed alert. person_name is "ALL" when the suppression covers every
    /// patient. interaction stays null for alert types the service does not describe.
    /// </summary>
    public class UserDUR
    {
        private string m_UniqID;
        private string m_enterprise_id;
        private string m_practice_id;
        private int m_user_id;
        private string m_person_id;
        private string m_person_name;
        private int m_durType;
        /// <summary>
        /// The data service never sets this field, so it stays null for rows it builds.
        /// </summary>
        private string m_durDesc;
        private string m_interaction;
        /// <summary>
        /// Defaults to unselected, but the data service sets it to true for every row it returns.
        /// </summary>
        private bool m_dur_select = false;

        /// <summary>
        /// Get and Set the value of UniqID
        /// </summary>
        public string UniqID { get { return m_UniqID; } set { m_UniqID = value; } }

        /// <summary>
        /// Get and Set the value of enterprise_id
        /// </summary>
        public string enterprise_id { get { return m_enterprise_id; } set { m_enterprise_id = value; } }

        /// <summary>
        /// Get and Set the value of practice_id
        /// </summary>
        public string practice_id { get { return m_practice_id; } set { m_practice_id = value; } }

        /// <summary>
        /// Get and Set the value of user_id
        /// </summary>
        public int user_id { get { return m_user_id; } set { m_user_id = value; } }

        /// <summary>
        /// Get and Set the value of person_id
        /// </summary>
        public string person_id { get { return m_person_id; } set { m_person_id = value; } }

        /// <summary>
        /// Get and Set the value of person_name
        /// </summary>
        public string person_name { get { return m_person_name; } set { m_person_name = value; } }

        /// <summary>
        /// Get and Set the value of durType
        /// </summary>
        public int durType { get { return m_durType; } set { m_durType = value; } }

        /// <summary>
        /// Get and Set the value of durDesc
        /// </summary>
        public string durDesc { get { return m_durDesc; } set { m_durDesc = value; } }

        /// <summary>
        /// Get and Set the value of interaction
        /// </summary>
        public string interaction { get { return m_interaction; } set { m_interaction = value; } }

        /// <summary>
        /// Get and Set the value of dur_select
        /// </summary>
        public bool dur_select { get { return m_dur_select; } set { m_dur_select = value; } }
    }
}
