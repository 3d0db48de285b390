namespace GalraNo.Hie.Configuration
{
    /// <summary>
    /// One validation error: the property (or section type) at fault, the message and the object checked.
    /// </summary>
    public class ErrorInfo
    {
        public ErrorInfo(string propertyName, string error, object instance)
        {
            PropertyName = propertyName;
            Error = error;
            Instance = instance;
        }

        public string PropertyName { get; private set; }

        public string Error { get; private set; }

        public object Instance { get; private set; }
    }
}
