namespace GalraNo.GaldaRel.Managers
{
    // Whether the practice's licence lets every provider use the portal. No licence is read here: like
    // a licence server that cannot be reached, it answers no (only the providers enabled for the portal).
    public partial class SecurityManager
    {
        public bool IsUnlimitedProviders
        {
            get { return false; }
        }
    }
}
