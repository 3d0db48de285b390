using System;
using System.Reflection;

namespace GalraNo.EMR.Data
{
    /// <summary>Base of the EMR data objects that can be turned into a derived (or related) type carrying the same values.</summary>
    public class MappableObject
    {
        public MappableObject()
        {
        }

        /// <summary>The derived type names itself (the map-based data objects).</summary>
        public MappableObject(Type objectType)
        {
        }

        /// <summary>A new object of that type with every public property of the same name and a fitting type copied from this one.</summary>
        public MappableObject CreateDerivedObjectFromThisObject(Type derivedType)
        {
            MappableObject target = (MappableObject)Activator.CreateInstance(derivedType);
            foreach (PropertyInfo source in GetType().GetProperties(BindingFlags.Public | BindingFlags.Instance))
            {
                if (!source.CanRead || source.GetIndexParameters().Length > 0)
                    continue;
                PropertyInfo dest = derivedType.GetProperty(source.Name, BindingFlags.Public | BindingFlags.Instance);
                if (dest != null && dest.CanWrite && dest.GetIndexParameters().Length == 0 && dest.PropertyType.IsAssignableFrom(source.PropertyType))
                    dest.SetValue(target, source.GetValue(this, null), null);
            }
            return target;
        }
    }
}
