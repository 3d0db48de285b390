using System;
using System.Collections;
using System.Reflection;
using System.Text;
using log4net;

namespace GalraNo.Hie.Core
{
    /// <summary>Writes an object's public fields and properties, and those of the objects they hold, to a log at debug level.</summary>
    public static class ObjectDumper
    {
        /// <summary>One line a member, indented by level; members deeper than depth are left out.</summary>
        public static void Write(object element, int depth, ILog log)
        {
            if (log == null || !log.IsDebugEnabled)
            {
                return;
            }
            var text = new StringBuilder();
            Write(element, null, 0, depth, text);
            log.Debug(text.ToString());
        }

        private static void Write(object element, string name, int level, int depth, StringBuilder text)
        {
            var prefix = new string(' ', level * 2) + (name == null ? string.Empty : name + "=");
            if (element == null || element is ValueType || element is string || element is Uri)
            {
                text.AppendLine(prefix + (element == null ? "null" : Convert.ToString(element)));
                return;
            }
            if (level > depth)
            {
                text.AppendLine(prefix + "{ }");
                return;
            }
            var items = element as IEnumerable;
            if (items != null)
            {
                text.AppendLine(prefix + "...");
                foreach (var item in items)
                {
                    Write(item, null, level + 1, depth, text);
                }
                return;
            }
            text.AppendLine(prefix + "{ " + element.GetType().Name + " }");
            foreach (var member in element.GetType().GetMembers(BindingFlags.Public | BindingFlags.Instance))
            {
                var field = member as FieldInfo;
                var property = member as PropertyInfo;
                if (field != null)
                {
                    Write(field.GetValue(element), field.Name, level + 1, depth, text);
                }
                else if (property != null && property.CanRead && property.GetIndexParameters().Length == 0)
                {
                    object value;
                    try
                    {
                        value = property.GetValue(element, null);
                    }
                    catch (Exception ex)
                    {
                        value = ex.GetBaseException().Message;
                    }
                    Write(value, property.Name, level + 1, depth, text);
                }
            }
        }
    }
}
