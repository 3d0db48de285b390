using GalraNo.GaldaRel.Practice;

namespace GalraNo.GaldaRel
{
    // What the portal screens keep in the session besides: the user's preferences, the portal system
    // worked on and how items are added to the chart by default.
    public partial class GaldaRelSessionGlobals
    {
        private UserPreferences m_CurrentUserPreferences;

        /// <summary>The signed-in user's saved screen preferences (made on first use).</summary>
        public UserPreferences CurrentUserPreferences
        {
            get
            {
                if (m_CurrentUserPreferences == null)
                    m_CurrentUserPreferences = new UserPreferences();
                return m_CurrentUserPreferences;
            }
            set { m_CurrentUserPreferences = value; }
        }

        public GaldaRelSystem CurrentSystem { get; set; }

        /// <summary>Where an item is added to the chart when the user does not choose (the practice's web text sets it).</summary>
        public DefaultChartOption DefaultChartOption { get; set; }
    }
}
