// Written from the callers in 220 (FileNameEditor, NumericSliderEditor): the value cell of a row of the mark
// property grid. The editor shows its full form while it has the keyboard focus and its plain form otherwise.
using System.Windows;
using System.Windows.Controls;

namespace ImageGear.ART.Windows.Controls.MarkPropertyGrid
{
    internal abstract class ValueEditorBase : ContentControl
    {
        protected ValueEditorBase(PropertyGridLabel label, PropertyItem property)
        {
            Label = label;
            Property = property;
            Focusable = false;
            IsKeyboardFocusWithinChanged += new DependencyPropertyChangedEventHandler(editor_IsKeyboardFocusWithinChanged);
        }

        public PropertyGridLabel Label { get; private set; }

        public PropertyItem Property { get; private set; }

        protected abstract void ShowEditor(Visibility visibility);

        private void editor_IsKeyboardFocusWithinChanged(object sender, DependencyPropertyChangedEventArgs e)
        {
            ShowEditor((bool)e.NewValue && Property.CanWrite ? Visibility.Visible : Visibility.Collapsed);
        }
    }
}
