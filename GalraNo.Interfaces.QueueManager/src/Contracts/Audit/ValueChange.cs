/*
 * Describes one changed value in an audit entry's data trail: where it changed, which field, its
 * old and new text, and a description. The constructor sets all five values, and the public
 * setters allow later edits.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.Audit
{
    public class ValueChange
    {
        public ValueChange(string location, string field, string oldValue, string newValue, string description)
        {
            Location = location;
            Field = field;
            OldValue = oldValue;
            NewValue = newValue;
            Description = description;
        }

        public string Description { get; set; }
        public string Field { get; set; }
        public string Location { get; set; }
        public string NewValue { get; set; }
        public string OldValue { get; set; }
    }
}
