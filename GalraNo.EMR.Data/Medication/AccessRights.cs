namespace GalraNo.EMR.Data.Medication
{
    /// <summary>What the user may do on a maintenance screen.</summary>
    public class AccessRights
    {
        public bool AllowView { get; set; }
        public bool AllowAdd { get; set; }
        public bool AllowUpdate { get; set; }
        public bool AllowDelete { get; set; }
        public bool AllowPrint { get; set; }
    }
}
