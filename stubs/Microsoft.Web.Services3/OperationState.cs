// Stand-in for WSE 3.0's operation state of a SoapContext: values kept by key across one call's messages.
using System.Collections.Generic;

namespace Microsoft.Web.Services3
{
    public class OperationState
    {
        private readonly Dictionary<string, object> _Values = new Dictionary<string, object>();

        public T Get<T>(string key)
        {
            object value;
            lock (_Values)
            {
                if (_Values.TryGetValue(key, out value) && value is T)
                {
                    return (T)value;
                }
            }
            return default(T);
        }

        public void Set<T>(T value, string key)
        {
            lock (_Values)
            {
                _Values[key] = value;
            }
        }
    }
}
