// Written from the callers in 220 (PropertyDialog, the property wrappers and editors): the grid that shows
// the properties of a mark's property wrapper (SelectedObject), one row a property under its category.
// A property with an EditorAttribute gets that editor, an integer with a MinMaxValueAttribute the slider
// editor, an enumeration a list, and any other property a text box that goes through the converters.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using ImageGear.ART.Windows.Controls.MarkPropertyGrid.Converters;

namespace ImageGear.ART.Windows.Controls.MarkPropertyGrid
{
    internal class MarkPropertyGrid : ScrollViewer
    {
        private readonly Grid _grid = new Grid();
        private object _selectedObject;

        public MarkPropertyGrid()
        {
            VerticalScrollBarVisibility = ScrollBarVisibility.Auto;
            _grid.ColumnDefinitions.Add(new ColumnDefinition { Width = GridLength.Auto });
            _grid.ColumnDefinitions.Add(new ColumnDefinition { Width = new GridLength(1, GridUnitType.Star) });
            Content = _grid;
        }

        /// <summary>The object whose properties are shown; null empties the grid.</summary>
        public object SelectedObject
        {
            get { return _selectedObject; }
            set
            {
                _selectedObject = value;
                Fill();
            }
        }

        private void Fill()
        {
            _grid.Children.Clear();
            _grid.RowDefinitions.Clear();
            if (_selectedObject == null)
                return;

            // Rows by category, in the order in which the categories first appear.
            List<string> categories = new List<string>();
            Dictionary<string, List<PropertyItem>> byCategory = new Dictionary<string, List<PropertyItem>>();
            foreach (PropertyDescriptor descriptor in TypeDescriptor.GetProperties(_selectedObject, new Attribute[] { BrowsableAttribute.Yes }))
            {
                PropertyItem item = new PropertyItem(_selectedObject, descriptor);
                string category = item.Category ?? String.Empty;
                if (!byCategory.ContainsKey(category))
                {
                    categories.Add(category);
                    byCategory.Add(category, new List<PropertyItem>());
                }
                byCategory[category].Add(item);
            }

            foreach (string category in categories)
            {
                TextBlock header = new TextBlock();
                header.Text = category;
                header.FontWeight = FontWeights.Bold;
                header.Background = SystemColors.ControlBrush;
                AddRow(header, null);
                foreach (PropertyItem item in byCategory[category])
                {
                    PropertyGridLabel label = new PropertyGridLabel(item);
                    AddRow(label, CreateEditor(label, item));
                }
            }
        }

        private void AddRow(FrameworkElement first, FrameworkElement second)
        {
            int row = _grid.RowDefinitions.Count;
            _grid.RowDefinitions.Add(new RowDefinition { Height = GridLength.Auto });
            Grid.SetRow(first, row);
            Grid.SetColumn(first, 0);
            if (second == null)
                Grid.SetColumnSpan(first, 2);
            _grid.Children.Add(first);
            if (second != null)
            {
                Grid.SetRow(second, row);
                Grid.SetColumn(second, 1);
                _grid.Children.Add(second);
            }
        }

        private static FrameworkElement CreateEditor(PropertyGridLabel label, PropertyItem item)
        {
            EditorAttribute editor = (EditorAttribute)item.Descriptor.Attributes[typeof(EditorAttribute)];
            if (editor != null)
            {
                Type editorType = Type.GetType(editor.EditorTypeName);
                if (editorType != null)
                    return (FrameworkElement)Activator.CreateInstance(editorType, label, item);
            }

            if (item.PropertyType == typeof(int) && item.Descriptor.Attributes[typeof(MinMaxValueAttribute)] != null)
                return new NumericSliderEditor(label, item);

            if (item.PropertyType.IsEnum)
                return CreateEnumEditor(item);

            return CreateTextEditor(item);
        }

        private static FrameworkElement CreateEnumEditor(PropertyItem item)
        {
            ComboBox combo = new ComboBox();
            combo.IsEnabled = item.CanWrite;
            foreach (object value in Enum.GetValues(item.PropertyType))
                combo.Items.Add(value);
            combo.SelectedItem = item.Value;
            combo.SelectionChanged += delegate
            {
                if (combo.SelectedItem != null && !combo.SelectedItem.Equals(item.Value))
                    item.Value = combo.SelectedItem;
            };
            item.PropertyChanged += delegate { combo.SelectedItem = item.Value; };
            return combo;
        }

        private static FrameworkElement CreateTextEditor(PropertyItem item)
        {
            TypeConverter converter = GetConverter(item.PropertyType);
            TextBox text = new TextBox();
            text.IsReadOnly = !item.CanWrite;
            text.Foreground = item.CanWrite ? Brushes.Black : Brushes.Gray;
            text.Text = ToText(converter, item.Value);
            text.LostFocus += delegate
            {
                if (!item.CanWrite)
                    return;
                object value;
                try
                {
                    value = converter.ConvertFrom(null, CultureInfo.CurrentCulture, text.Text);
                }
                catch (Exception)
                {
                    text.Text = ToText(converter, item.Value);
                    return;
                }
                if (!Object.Equals(value, item.Value))
                    item.Value = value;
                text.Text = ToText(converter, item.Value);
            };
            item.PropertyChanged += delegate { text.Text = ToText(converter, item.Value); };
            return text;
        }

        private static string ToText(TypeConverter converter, object value)
        {
            if (value == null)
                return String.Empty;
            return (string)converter.ConvertTo(null, CultureInfo.CurrentCulture, value, typeof(string));
        }

        /// <summary>The grid's own converter for a type, else the type's.</summary>
        private static TypeConverter GetConverter(Type type)
        {
            if (type == typeof(int)) return new Converters.Int32Converter();
            if (type == typeof(long)) return new Converters.Int64Converter();
            if (type == typeof(ushort)) return new Converters.UInt16Converter();
            if (type == typeof(double)) return new Converters.DoubleConverter();
            if (type == typeof(decimal)) return new Converters.DecimalConverter();
            if (type == typeof(bool)) return new Converters.BooleanConverter();
            if (type == typeof(string)) return new Converters.StringConverter();
            if (type == typeof(TimeSpan)) return new Converters.TimeSpanConverter();
            return TypeDescriptor.GetConverter(type);
        }
    }
}
