/*
 * Edits an integer property with a text box and a slider kept in sync, and ShowEditor toggles the
 * slider's visibility. Text edits, slider moves and the property's own Value change notifications
 * each update the others. Each handler writes Property.Value only when the new integer differs,
 * which stops the three handlers from re-triggering each other endlessly.
 */
using System.ComponentModel;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

namespace ImageGear.ART.Windows.Controls.MarkPropertyGrid
{
    internal class NumericSliderEditor : ValueEditorBase
    {
        protected TextBox txt;
        protected Slider sld;
        private object currentValue;
        private StackPanel pnl;

        public NumericSliderEditor(PropertyGridLabel label, PropertyItem property)
            : base(label, property)
        {
            currentValue = property.Value;
            // Outside changes to the property refresh both controls, and rejected values show a
            // message box.
            property.PropertyChanged += new PropertyChangedEventHandler(property_PropertyChanged);
            property.ValueError += new System.EventHandler<ExceptionEventArgs>(property_ValueError);

            // Create the text box used for displaying the current value as text
            txt = new TextBox();
            txt.Height = 24;
            txt.MinWidth = 40;
            txt.BorderThickness = new Thickness(0);
            txt.Margin = new Thickness(0);
            txt.VerticalAlignment = VerticalAlignment.Center;
            txt.HorizontalAlignment = HorizontalAlignment.Stretch;
            txt.Text = currentValue.ToString();
            txt.TextChanged += new TextChangedEventHandler(txt_TextChanged);
            if (Property.CanWrite)
            {
                txt.Foreground = new SolidColorBrush(Colors.Black);
            }
            else
            {
                txt.Foreground = new SolidColorBrush(Colors.Gray);
            }
            txt.Text = currentValue.ToString();                

            // Create the panel that will host both the text and the slider
            pnl = new StackPanel();
            pnl.Orientation = Orientation.Horizontal;
            pnl.HorizontalAlignment = HorizontalAlignment.Stretch;
            pnl.Children.Add(txt);

            pnl.Background = new SolidColorBrush(Colors.Transparent);

            // Create the slider used for the editor
            sld = new Slider();
            sld.Minimum = property.MinValue;
            sld.Maximum = property.MaxValue;
            sld.Visibility = Visibility.Collapsed;
            sld.Margin = new Thickness(0);
            sld.VerticalAlignment = VerticalAlignment.Center;
            sld.HorizontalAlignment = HorizontalAlignment.Stretch;
            sld.MinWidth = 70;
            sld.Orientation = Orientation.Horizontal;            
            sld.ValueChanged += new RoutedPropertyChangedEventHandler<double>(sld_ValueChanged);
            // The ValueChanged handler is already attached, so this can fire sld_ValueChanged,
            // which updates the text but not the matching property. The cast assumes the value is
            // a boxed int.
            sld.Value = (int)property.Value;
            pnl.Children.Add(sld);

            Content = pnl;
        }

        void txt_TextChanged(object sender, TextChangedEventArgs e)
        {
            int newValue;
            bool isValid = int.TryParse(txt.Text, out newValue);

            // Only in-range integers that differ from the current value are written. With a range
            // of 0–100, typing 150 leaves Property.Value unchanged.
            if (isValid && 
                (newValue >= Property.MinValue) && 
                (newValue <= Property.MaxValue) && 
                ((int)Property.Value != newValue))
            {
                Property.Value = newValue;
            }

            // Non-numeric text reverts to the property value, while empty text is left alone so
            // the box can be cleared before retyping.
            if (!isValid && (txt.Text.Length > 0))
            {
                txt.Text = Property.Value.ToString();
            }
        }

        void sld_ValueChanged(object sender, RoutedPropertyChangedEventArgs<double> e)
        {
            // The double slider value is truncated, so 42.7 becomes 42.
            txt.Text = ((int)e.NewValue).ToString();

            if ((int)Property.Value != (int)e.NewValue)
            {
               Property.Value = (int)e.NewValue;
            }
        }

        protected override void ShowEditor(Visibility visibility)
        {
            sld.Visibility = visibility;

            // Hiding the slider resets the text to the stored value, which drops any out-of-range
            // entry still shown.
            if (visibility != Visibility.Visible)
            {
                txt.Text = Property.Value.ToString();
            }
        }

        void property_ValueError(object sender, ExceptionEventArgs e)
        {
            MessageBox.Show(e.EventException.Message);
        }

        void property_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            // The writes below re-enter the other handlers, which stop because the values now
            // match.
            if (e.PropertyName == "Value")
            {
                currentValue = Property.Value;
                sld.Value = (int)currentValue;                
                txt.Text = ((int)currentValue).ToString(); 
            }
        }
    }
}
