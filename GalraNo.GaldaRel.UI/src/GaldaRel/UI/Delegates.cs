// Delegates and the queue state the manager console's controls raise and show; declared nowhere else.

namespace GalraNo.GaldaRel.UI
{
    /// <summary>Raised with the description of the statistic the user selects.</summary>
    public delegate void evtOnChangeStatusText(string text);
}

namespace GalraNo.GaldaRel.UI.Objects
{
    /// <summary>The state of a message queue as the console shows it.</summary>
    public enum enumCurrentQueueStatus
    {
        StatusPending,
        StatusConnected,
        StatusListening,
        StatusError
    }
}

namespace GalraNo.GaldaRel.ClientObjects
{
    /// <summary>Raised when a communication service's state changes.</summary>
    public delegate void evtOnGaldaRelServiceStateChange(object sender, GaldaRelServiceStateChangeArgs e);
}

namespace GalraNo.NextMD.UI
{
    /// <summary>Raised by a wizard page when the user changes what it shows.</summary>
    public delegate void DataChangedEvent(object sender);
}
