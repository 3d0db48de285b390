namespace GalraNo.GaldaRel.Practice
{
    // What the practice screen edits on a web text besides.
    public partial class GaldaRelPracticeWebText
    {
        /// <summary>The text's kind (TextItem under the screens' name).</summary>
        public GaldaRelPracticeWebTextItems Item
        {
            get { return TextItem; }
            set { TextItem = value; }
        }

        /// <summary>The subject of the e-mail the text is sent as.</summary>
        public string SubjectLine { get; set; }

        /// <summary>The text a new practice starts with.</summary>
        public string DefaultValue { get; set; }
    }
}
