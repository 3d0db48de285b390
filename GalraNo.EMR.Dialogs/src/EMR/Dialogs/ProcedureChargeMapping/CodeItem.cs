namespace GalraNo.EMR.Dialogs.ProcedureChargeMapping
{
    /// <summary>One choosable code of a scenario's code slot: the concept code, its display text and whether it is checked.</summary>
    public class CodeItem
    {
        public string ConceptCode { get; set; }
        public string Description { get; set; }
        public bool Checked { get; set; }
    }
}
