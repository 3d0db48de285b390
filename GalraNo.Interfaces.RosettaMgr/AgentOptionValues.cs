using GalraNo.Core;

namespace GalraNo.Interfaces.Common
{
    /// <summary>Agent options the HIE gateway's agents read by name (the names are the option keys).</summary>
    public enum AgentOption
    {
        // Only the names matter (they are used as the option keys); the values are new.
        Interface_User_Id,
        Practice_Id,
        Skip_Message_On_Unhandled_Error
    }

    /// <summary>An agent option's value (held as an object) read as an NGValue.</summary>
    public static class AgentOptionValueExtensions
    {
        public static bool GetBoolean(this object value)
        {
            return AsNGValue(value).GetBoolean();
        }

        public static string GetString(this object value)
        {
            return AsNGValue(value).GetString();
        }

        public static int GetInt32(this object value)
        {
            return AsNGValue(value).GetInt32();
        }

        private static NGValue AsNGValue(object value)
        {
            return value as NGValue ?? new NGValue(value);
        }
    }
}
