using System;
using System.Data;
using GalraNo.GaldaRel.Core;

namespace GalraNo.GaldaRel.Practice
{
    /// <summary>A portal feature a practice has set (table brilelix_practice_web_settings): its name and whether it is on.</summary>
    [Serializable]
    public partial class GaldaRelPracticeWebSetting : NGWebRowObject
    {
        public GaldaRelPracticeWebSetting()
        { }

        public GaldaRelPracticeWebSetting(IDataReader reader)
            : base(reader)
        { }

        public string PracticeId { get; set; }

        public bool Enabled { get; set; }

        /// <summary>The setting's description (read as its Name) under the name the account settings handler gives it.</summary>
        [System.Xml.Serialization.XmlIgnore]
        public string Description { get { return Name; } set { Name = value; } }
    }
}
