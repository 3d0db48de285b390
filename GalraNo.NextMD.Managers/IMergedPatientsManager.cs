namespace GalraNo.GaldaRel.Managers
{
    /// <summary>Sends the site's merges of person records to the portal.</summary>
    public interface IMergedPatientsManager
    {
        event ProcessingPersonMerge OnRecordProcessed;

        /// <summary>Sends at most maxRecords merges not yet sent; answers how many were sent.</summary>
        int SendPendingPersonMerges(int maxRecords);
    }
}
