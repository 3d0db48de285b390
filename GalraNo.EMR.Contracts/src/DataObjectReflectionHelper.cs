using GalraNo.Core;
using GalraNo.Data;
using System;
using System.Collections.Generic;
using System.Reflection;


namespace GalraNo.EMR.Contracts
{
    /// <summary>
    /// This a helper class for all Business objects where reflection will be used in 
    /// translating the table column to the business object.
    /// 
    /// Each class for the business object will need to have a property with the appropriate
    /// ColumnAttribute set for it to work.
    /// 
    /// </summary>   
    public class DataObjectReflectionHelper 
    {

        /// <summary>
        /// Get all the Attributes for a business object that have the custom Column Attribute set
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <returns></returns>
        public static List<string> GetColumns<T>() where T : new()
        {
            // The names come back in the order GetProperties returns the properties. LoadObjects
            // relies on this order.
            List<string> sColumns = new List<string>();


            try
            {

                Type type = typeof(T);

                PropertyInfo[] properties = type.GetProperties();

                foreach (PropertyInfo prop in properties)
                {
                    // Each property is expected to carry a ColumnAttribute, because attr[0] is
                    // read without checking.
                    var attr = prop.GetCustomAttributes(typeof(ColumnAttribute), true);

                    sColumns.Add(((ColumnAttribute)attr[0]).ColumnName);

                }
            }
            catch(Exception)
            {
            }

            return sColumns;
        }
        /// <summary>
        /// Get a comma delimited string of selected columns for a business object that
        /// have a custom Column Attribute set
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <returns></returns>
        public static string GetSelectColumns<T>() where T : new()
        {
            string sSelect = string.Empty;

            try
            {

                // Example: the columns a and b give the string "a, b ". Every name is followed by
                // a space, and commas go only between names.
                var sBOColumns = GetColumns<T>();


                for (int i = 0; i < sBOColumns.Count; i++)
                {
                    sSelect += sBOColumns[i];

                    if (i + 1 < sBOColumns.Count)
                        sSelect += ",";

                    sSelect += " ";
                }
            }
            catch(Exception)
            {

            }

            return sSelect;
        }


        /// <summary>
        /// Load a list of objects from a populated SmartDataTable
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="sdt"></param>
        /// <returns></returns>
        public static IEnumerable<T> LoadObjects<T>(SmartDataTable sdt) where T : new()
        {

            // Any exception while loading leaves this partial list as the result.
            List<T> lObjects = new List<T>();


            try
            {

                // A null table returns null, not an empty list. Callers must check for both.
                if (sdt == null)
                    return null;

                Type type = typeof(T);
                PropertyInfo[] properties = type.GetProperties();

                // Columns are paired with properties by index, so sColumns[i] must belong to
                // properties[i].
                List<string> sColumns = GetColumns<T>();

                foreach (SmartRow row in sdt)
                {
                    T instance = new T();

                    for (int i = 0; i < properties.GetLength(0); i++)
                    {
                        PropertyInfo prop = properties[i];
                        string column = sColumns[i];


                        // A failure on one property is swallowed. The rest of that row still loads
                        // and the instance is still added.
                        try
                        {

                            if (row[column].IsNullOrEmpty)
                            {
                                // For a non-nullable value type, SetValue with null gives that
                                // type's default, such as Guid.Empty, 0 or false.
                                prop.SetValue(instance, null, null);
                                continue;
                            }



                            object instanceValue = row[column].Value;

                            // The special types are read through typed getters first. Everything
                            // else falls through to Convert.ChangeType.
                            if (prop.PropertyType == typeof(Boolean))
                                instanceValue = row[column].GetBooleanSafe();
                            else if (prop.PropertyType == typeof(ServerDateTime) && instanceValue != null)
                                instanceValue = row[column].GetServerDateTime();
                            else if (prop.PropertyType == typeof(String) && instanceValue != null)
                                instanceValue = row[column].GetString();

                            // Convert.ChangeType cannot target Nullable<T>, so the conversion goes
                            // to T instead. For example, Guid? becomes Guid.
                            var newConvert = prop.PropertyType.IsNullableType() ? Nullable.GetUnderlyingType(prop.PropertyType) : prop.PropertyType;

                            object convertedValue = instanceValue == null ? null : Convert.ChangeType(instanceValue, newConvert);
                            
                            prop.SetValue(instance, convertedValue, null);

                        }
                        catch (Exception)
                        {
                        }

                    }
                    lObjects.Add(instance);
                }



            }
            catch (Exception)
            {
            }


            return lObjects;
        }

    }
}
