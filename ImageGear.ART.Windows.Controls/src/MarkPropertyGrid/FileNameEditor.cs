/*
 * Provides a property-grid editor for a string property that holds a file path. A read-only
 * TextBox shows the value, and a "..." button opens a file dialog whose choice is written to the
 * property. The editor listens to the property so that outside changes refresh the box, a loss of
 * write access hides the button, and value errors appear in a message box.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.ComponentModel;

namespace ImageGear.ART.Windows.Controls.MarkPropertyGrid
{
    internal class FileNameEditor : ValueEditorBase
    {
        public FileNameEditor(PropertyGridLabel label, PropertyItem property)
            : base(label, property)
        {
            // Without these subscriptions, values set through the dialog or elsewhere would not
            // refresh the box, and rejected values would go unreported.
            property.PropertyChanged += new PropertyChangedEventHandler(property_PropertyChanged); 
            property.ValueError += new EventHandler<ExceptionEventArgs>(property_ValueError);

            txt = new TextBox();
            txt.Margin = new Thickness(0);
            txt.MaxWidth = 150;
            txt.MinWidth = 100;
            txt.VerticalAlignment = VerticalAlignment.Center;
            txt.HorizontalAlignment = HorizontalAlignment.Stretch;
            // TextChanged is attached before Text is assigned, so the initial assignment already
            // runs txt_TextChanged; it finds the values equal and writes nothing.
            txt.TextChanged += new TextChangedEventHandler(txt_TextChanged);
            txt.Text = (String)property.Value;
            // Read-only means the path can be changed only through the button.
            txt.IsReadOnly = true;

            pnl = new StackPanel();
            pnl.HorizontalAlignment = HorizontalAlignment.Stretch;
            pnl.Orientation = Orientation.Horizontal;
            pnl.Children.Add(txt);

            btn = new Button();
            btn.HorizontalAlignment = HorizontalAlignment.Right;
            TextBlock textBlock = new TextBlock();
            textBlock.Text = "...";
            btn.Content = textBlock;
            btn.Width = 30;
            pnl.Children.Add(btn);
            btn.Click += new RoutedEventHandler(btn_Click);

            this.Content = pnl;
        }

        /// <summary>
        /// After pushing a differing text, the box is reloaded from the property, so a rejected or
        /// altered value shows what is actually stored. The inequality check ends the round trip
        /// through property_PropertyChanged once both agree.
        /// </summary>
        void txt_TextChanged(object sender, TextChangedEventArgs e)
        {
            if ((String)Property.Value != txt.Text)
            {
                Property.Value = txt.Text;
            }
            txt.Text = (String)Property.Value;
        }

        void btn_Click(object sender, RoutedEventArgs e)
        {
            Microsoft.Win32.OpenFileDialog fileDlg = new Microsoft.Win32.OpenFileDialog();
            fileDlg.Filter = "All Files (*.*)|*.*";
            fileDlg.FilterIndex = 1;

            // ShowDialog returns a nullable bool; only an explicit true counts, so Cancel leaves
            // the value unchanged.
            if (fileDlg.ShowDialog() == true)
            {
                Property.Value = fileDlg.FileName;
            }
        }

        /// <summary>
        /// Only the button is hidden or shown; the text box stays visible in both cases.
        /// </summary>
        protected override void ShowEditor(Visibility visibility)
        {
            if (visibility == Visibility.Collapsed) ShowTextBox(); else ShowButton();
        }

        private void ShowButton()
        {
            btn.Visibility = Visibility.Visible;
            btn.Focus();
        }

        private void ShowTextBox()
        {
            btn.Visibility = Visibility.Collapsed;
        }

        void property_ValueError(object sender, ExceptionEventArgs e)
        {
            MessageBox.Show(e.EventException.Message);
        }

        void property_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            if (e.PropertyName == "Value")
            {
                txt.Text = (String)Property.Value;
            }

            // When the property becomes read-only the button is hidden, so no new file can be
            // chosen.
            if (e.PropertyName == "CanWrite" && !Property.CanWrite)
            {
                ShowEditor(Visibility.Collapsed);
            }
        }

        private StackPanel pnl;
        protected TextBox txt;
        protected Button btn;
    }
}
