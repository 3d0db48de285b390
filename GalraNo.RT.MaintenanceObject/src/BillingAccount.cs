namespace GalraNo.RT.MaintenanceObject
{
    /// <summary>
    /// A billing account, listed flat in Maintenance.BillingAccounts and named by Id in ConnectionInfo.
    /// </summary>
    [System.Serializable]
    public class BillingAccount : InfoItem
    {
    }
}
