using GalraNo.Controls.Grids;

namespace GalraNo.Erx.SureScripts
{
    /// <summary>
    /// Delegate that lets the client set the data after the work is completed in the thread.
    /// </summary>
    /// <param name="Data">The new grid data to be set in the main Thread</param>
    /// <param name="bSuccessfulResponse">True if response sent Success</param>
    /// <param name="StatusString">The status to display to the main thread</param>
    /// <param name="MessageIDFromSS">The message ID from SureScripts, to tie given response to request that created it.</param>
    /// <param name="PBMName">Name of PBM (pharmacy benefits manager) returned</param>
    public delegate void DelegateSetData(NG_OLDataGridViewData[] Data, bool bSuccessfulResponse, string StatusString, string MessageIDFromSS, string PBMName);

    /// <summary>
    /// Delegate to update the status of the thread to the main thread.
    /// </summary>
    /// <param name="StatusString">The new string describing the status of request of thread</param>
    public delegate void DelegateSetInfo(string StatusString);

    /// <summary>
    /// Passes the name of the pharmacy benefits manager (PBM) to the client.
    /// </summary>
    public delegate void DelegateSetPBM(string PBM);

    /// <summary>
    /// Delegate to notify client (main thread) that the thread is complete including with a failure.
    /// </summary>
    public delegate void DelegateThreadFinished();
}
