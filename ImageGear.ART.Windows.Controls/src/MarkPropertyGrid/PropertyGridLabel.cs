// Written from the callers in 220 (the property grid's editors): the name cell of a row of the mark
// property grid.
using System.Windows.Controls;

namespace ImageGear.ART.Windows.Controls.MarkPropertyGrid
{
    internal class PropertyGridLabel : Label
    {
        public PropertyGridLabel(PropertyItem property)
        {
            Property = property;
            Content = property.DisplayName;
        }

        public PropertyItem Property { get; private set; }
    }
}
