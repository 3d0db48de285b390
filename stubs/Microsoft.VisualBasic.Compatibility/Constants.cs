// Stands in for the VB6 compatibility library (Microsoft.VisualBasic.Compatibility): constants and list items.
namespace Microsoft.VisualBasic.Compatibility.VB6
{
    public enum MouseButtonConstants : short
    {
        LeftButton = 1,
        RightButton = 2,
    }

    /// <summary>A list/combo item carrying the VB6 ItemData number beside its text.</summary>
    public class ListBoxItem
    {
        public string ItemString;
        public int ItemData;

        public ListBoxItem(string ItemString, int ItemData)
        {
            this.ItemString = ItemString;
            this.ItemData = ItemData;
        }

        public override string ToString() { return ItemString; }
    }
}
