namespace GalraNo.GaldaRel.Interop
{
    /// <summary>The host's access token of the signed-in user: who, where, and the host's login screen.</summary>
    public interface INGCUserAccessToken
    {
        string UserID { get; }
        string PracticeID { get; }
        string EnterpriseID { get; }

        /// <summary>Shows the host's login screen; true where the user signed in.</summary>
        bool GetLoginScreen();

        string GetStationID();
    }
}
