namespace GalraNo.EMR.PatientInfoControl
{
    /// <summary>
    /// A template the banner can link to or show fields of (templates table): its permission position,
    /// name and display name, and whether the user may view it.
    /// </summary>
    public class TemplateData
    {
        public bool ViewAllowed { get; set; }
        public int PermPos { get; set; }
        public string TemplateName { get; set; }
        public string DisplayName { get; set; }
    }
}
