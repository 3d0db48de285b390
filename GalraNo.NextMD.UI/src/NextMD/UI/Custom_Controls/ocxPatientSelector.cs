namespace GalraNo.NextMD.UI.Custom_Controls
{
    /// <summary>The patient selector as the NextMD screens name it.</summary>
    public class ocxPatientSelector : GalraNo.GaldaRel.UI.Custom_Controls.ocxPatientSelector
    {
    }
}
