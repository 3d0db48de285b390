// Written from the callers in 220 (the property grid's editors): one property of the object shown in the
// mark property grid. Setting Value writes the property through its descriptor; a failing write raises
// ValueError instead of throwing.
using System;
using System.ComponentModel;

namespace ImageGear.ART.Windows.Controls.MarkPropertyGrid
{
    internal class PropertyItem : INotifyPropertyChanged
    {
        private readonly object _instance;
        private readonly PropertyDescriptor _descriptor;

        public PropertyItem(object instance, PropertyDescriptor descriptor)
        {
            _instance = instance;
            _descriptor = descriptor;

            MinValue = double.MinValue;
            MaxValue = double.MaxValue;
            MinMaxValueAttribute range = (MinMaxValueAttribute)descriptor.Attributes[typeof(MinMaxValueAttribute)];
            if (range != null)
            {
                MinValue = range.MinValue;
                MaxValue = range.MaxValue;
            }

            DisplayNameAttribute displayName = (DisplayNameAttribute)descriptor.Attributes[typeof(DisplayNameAttribute)];
            DisplayName = displayName != null ? displayName.DisplayName : descriptor.DisplayName;

            INotifyPropertyChanged notify = instance as INotifyPropertyChanged;
            if (notify != null)
                notify.PropertyChanged += new PropertyChangedEventHandler(instance_PropertyChanged);
        }

        public string Name
        {
            get { return _descriptor.Name; }
        }

        public string DisplayName { get; private set; }

        public string Category
        {
            get { return _descriptor.Category; }
        }

        public Type PropertyType
        {
            get { return _descriptor.PropertyType; }
        }

        public PropertyDescriptor Descriptor
        {
            get { return _descriptor; }
        }

        public double MinValue { get; private set; }

        public double MaxValue { get; private set; }

        public bool CanWrite
        {
            get { return !_descriptor.IsReadOnly; }
        }

        public object Value
        {
            get { return _descriptor.GetValue(_instance); }
            set
            {
                try
                {
                    _descriptor.SetValue(_instance, value);
                }
                catch (Exception exception)
                {
                    Exception inner = exception is System.Reflection.TargetInvocationException && exception.InnerException != null
                        ? exception.InnerException : exception;
                    EventHandler<ExceptionEventArgs> handler = ValueError;
                    if (handler != null)
                        handler(this, new ExceptionEventArgs(inner));
                    return;
                }
                OnPropertyChanged("Value");
            }
        }

        public event PropertyChangedEventHandler PropertyChanged;

        public event EventHandler<ExceptionEventArgs> ValueError;

        private void instance_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            // The wrappers raise an empty name when any of their properties changed.
            if (String.IsNullOrEmpty(e.PropertyName) || e.PropertyName == Name)
                OnPropertyChanged("Value");
        }

        private void OnPropertyChanged(string name)
        {
            PropertyChangedEventHandler handler = PropertyChanged;
            if (handler != null)
                handler(this, new PropertyChangedEventArgs(name));
        }
    }
}
