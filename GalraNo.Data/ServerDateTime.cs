using System;
using System.Globalization;

namespace GalraNo.Data
{
    /// <summary>
    /// A date and time on the database server's clock with the time-zone reference id stored beside it
    /// (the *_tz columns). With time zones not enabled the wall time is the server time and the id is 0.
    /// </summary>
    public class ServerDateTime
    {
        public enum enumFormats
        {
            Humanized,
            DateMonthDay
        }

        /// <summary>Now, on the server's clock (the process instance's database, else this machine).</summary>
        public ServerDateTime() : this(ServerNow)
        {
        }

        public ServerDateTime(TimeZoneDbHelper.Instance helper)
            : this(helper != null && helper.DatabaseClient != null && helper.DatabaseClient.IsConnected
                ? helper.DatabaseClient.ServerNow() : ServerNow)
        {
        }

        public ServerDateTime(DateTime serverTime) : this(serverTime, 0)
        {
        }

        public ServerDateTime(DateTime serverTime, int referenceId)
        {
            ServerTime = serverTime;
            ReferenceId = referenceId;
        }

        public ServerDateTime(TimeZoneDbHelper.Instance helper, DateTime serverTime) : this(serverTime, 0)
        {
        }

        public DateTime ServerTime { get; private set; }

        /// <summary>The time as the user's clock shows it; the server's zone is the only one here.</summary>
        public DateTime WallTime
        {
            get { return ServerTime; }
        }

        public int ReferenceId { get; private set; }

        /// <summary>The time between two server times.</summary>
        public static TimeSpan operator -(ServerDateTime later, ServerDateTime earlier)
        {
            return later.ServerTime - earlier.ServerTime;
        }

        /// <summary>Short name of the zone of the time (this machine's zone).</summary>
        public string Abbreviation
        {
            get
            {
                string name = TimeZoneInfo.Local.IsDaylightSavingTime(ServerTime) ? TimeZoneInfo.Local.DaylightName : TimeZoneInfo.Local.StandardName;
                if (name.IndexOf(' ') < 0)
                    return name;
                string abbr = string.Empty;
                foreach (string w in name.Split(' '))
                    if (w.Length > 0)
                        abbr += char.ToUpperInvariant(w[0]);
                return abbr;
            }
        }

        public static DateTime ServerNow
        {
            get
            {
                GalraNo.Core.InstanceMgr instance = GalraNo.Core.InstanceMgr.ProcessInstance;
                if (instance != null)
                {
                    try
                    {
                        using (var client = new DatabaseClient(instance))
                            return client.ServerNow();
                    }
                    catch (SmartDBException)
                    {
                    }
                }
                return DateTime.Now;
            }
        }

        /// <summary>A wall-clock time taken as a server time.</summary>
        public static ServerDateTime FromWallTime(DateTime wallTime)
        {
            return new ServerDateTime(wallTime);
        }

        public string ToString(string format)
        {
            // "Z" in a format stands for the zone's abbreviation.
            if (format != null && format.Contains("Z"))
                format = format.Replace("Z", "'" + Abbreviation + "'");
            return ServerTime.ToString(format, CultureInfo.CurrentCulture);
        }

        public string ToString(enumFormats format)
        {
            return ToString(format, ServerTime, ReferenceId);
        }

        public override string ToString()
        {
            return ServerTime.ToString(CultureInfo.CurrentCulture);
        }

        public static string ToString(enumFormats format, DateTime time, int referenceId)
        {
            var value = new ServerDateTime(time, referenceId);
            switch (format)
            {
                case enumFormats.DateMonthDay:
                    return time.ToString("MMM d", CultureInfo.CurrentCulture);
                default:
                    return time.ToString("g", CultureInfo.CurrentCulture) + " " + value.Abbreviation;
            }
        }
    }
}
