/*
 * Property attribute that records one settings key and an optional fallback value, both read back
 * through its getters.
 */
using System;

namespace GalraNo.PatientPortal.Common
{
   [AttributeUsage(AttributeTargets.Property,AllowMultiple=false)]
   public sealed class AppSettingAttribute : Attribute
   {
      public AppSettingAttribute(string key)
      {
         m_Key = key;
      }

      /// <summary>
      /// Only this overload sets UseDefaultValue to true, so a default passed as null still counts
      /// as supplied.
      /// </summary>
      public AppSettingAttribute(string key,string defaultValue)
      {
         m_Key = key;
         m_DefaultValue = defaultValue;
         m_UseDefaultValue = true;
      }

      public string DefaultValue
      {
         get
         {
            return (m_DefaultValue);
         }
      }

      public string Key
      {
         get
         {
            return (m_Key);
         }
      }

      public bool UseDefaultValue
      {
         get
         {
            return (m_UseDefaultValue);
         }
      }
      private string m_DefaultValue;
      private string m_Key;
      private bool m_UseDefaultValue;
   }
}
