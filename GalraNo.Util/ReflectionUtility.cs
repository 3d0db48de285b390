using System;
using System.Reflection;

namespace GalraNo.Util
{
    /// <summary>Reads and writes a field or property of an object by name, and finds a member's attribute.</summary>
    public static class ReflectionUtility
    {
        private const BindingFlags Members = BindingFlags.Instance | BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic;

        /// <summary>The value of the object's field or property of that name; an ArgumentException where it has none.</summary>
        public static object ReadFieldOrProperty(object instance, string memberName)
        {
            Type type = instance.GetType();
            PropertyInfo property = type.GetProperty(memberName, Members);
            if (property != null)
                return property.GetValue(instance, null);
            FieldInfo field = type.GetField(memberName, Members);
            if (field != null)
                return field.GetValue(instance);
            throw new ArgumentException(type.FullName + " has no field or property " + memberName, "memberName");
        }

        public static T ReadFieldOrProperty<T>(object instance, string memberName)
        {
            return (T)ReadFieldOrProperty(instance, memberName);
        }

        /// <summary>Sets the object's field or property of that name; an ArgumentException where it has none.</summary>
        public static void WriteFieldOrProperty(object instance, string memberName, object value)
        {
            Type type = instance.GetType();
            PropertyInfo property = type.GetProperty(memberName, Members);
            if (property != null)
            {
                property.SetValue(instance, value, null);
                return;
            }
            FieldInfo field = type.GetField(memberName, Members);
            if (field != null)
            {
                field.SetValue(instance, value);
                return;
            }
            throw new ArgumentException(type.FullName + " has no field or property " + memberName, "memberName");
        }

        /// <summary>The attribute of that kind on the type's field or property of that name; null where there is none.</summary>
        public static T FindMemberAttribute<T>(Type type, string memberName) where T : Attribute
        {
            MemberInfo[] members = type.GetMember(memberName, Members);
            foreach (MemberInfo member in members)
            {
                object[] attributes = member.GetCustomAttributes(typeof(T), true);
                if (attributes.Length > 0)
                    return (T)attributes[0];
            }
            return null;
        }
    }
}
