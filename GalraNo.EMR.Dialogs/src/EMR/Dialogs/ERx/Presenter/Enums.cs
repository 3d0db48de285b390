/*
 * Icons on the prescriber status view, and the three-level state each icon can show.
 */
namespace GalraNo.EMR.Dialogs.ERx.Presenter
{
    public enum StatusIcon
    {
        SYSTEM
        , RELATIONSHIP
        , WORKFLOW_GROUP
        , REFILL_GROUP
        , PROVIDER
        , RETAIL_STATUS
        , MAILORDER_STATUS
    }

    /// <summary>
    /// OK is 0, so a default Status is OK.
    /// </summary>
    public enum Status
    {
        OK,
        WARNING,
        ERROR
    }
}
