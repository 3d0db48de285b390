namespace GalraNo.EMR.Data
{
    /// <summary>Key type of records keyed by a string (the type argument of SmartDBHelper).</summary>
    public class StringKey
    {
        public string Value { get; set; }
    }
}
