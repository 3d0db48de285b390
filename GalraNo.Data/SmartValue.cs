using System;
using GalraNo.Core;

namespace GalraNo.Data
{
    /// <summary>A database value: what rows, readers and scalar queries give, and what rows are set to.</summary>
    public class SmartValue : NGValue
    {
        /// <summary>Marks a column to be set to the database server's current date and time.</summary>
        internal static readonly object ServerDate = new object();

        public SmartValue(object value) : base(value)
        {
        }

        /// <summary>The value that sets a column to the server's current date and time when the row is written.</summary>
        public static SmartValue GetDate()
        {
            return new SmartValue(ServerDate);
        }

        /// <summary>The value (a date and time column) as a server time; the zone reference id is 0.</summary>
        public ServerDateTime GetServerDateTime()
        {
            return new ServerDateTime(GetDateTime());
        }

        public static implicit operator SmartValue(string value)
        {
            return new SmartValue(value);
        }

        public static implicit operator SmartValue(int value)
        {
            return new SmartValue(value);
        }
    }
}
