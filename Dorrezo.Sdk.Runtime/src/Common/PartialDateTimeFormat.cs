using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text.RegularExpressions;

namespace Dorrezo.Sdk.Common
{
   /// <summary>
   /// Static class for formatting and parsing partial date times.
   /// <para>
   /// Currently the formats allowed are ISO/ASTM E 1238-94, ISO 8601.
   /// </para>
   /// </summary>
   public static class PartialDateTimeFormat
   {
      /// <summary>
      /// This regex will only check all the possible ISO dates (year, year-month, etc.)
      /// that are complete (i.e. will not truncated dates).
      /// This works with both forms of concatenated and extended format.<br/>
      /// Concatenated form has no hyphens (e.g. 19990101T123456) <br/>
      /// Extended form has hyphens (e.g. 1999-01-01T12:34:56) <br/>
      /// </summary>
      private static Regex _CompleteIsoDate = new Regex(
         @"^(?<year>\d{4})(((?<month>0[1-9]|1[0-2])((?<day>[12]\d|0[1-9]|3[01])((T| )?(?<hour>[01]\d|2[0-3])((?<min>[0-5]\d)((?<sec>[0-5]\d))?)?((\.|,)(?<frac>\d{1,}))?(?<zone>Z|((?<offset>-|\+)(?<offseth>[01]\d|2[0-3])((?<offsetm>[0-5]\d))?))?)?)?)?|(-(?<month>0[1-9]|1[0-2])(-(?<day>[12]\d|0[1-9]|3[01])((T| )?(?<hour>[01]\d|2[0-3])(:(?<min>[0-5]\d)(:(?<sec>[0-5]\d))?)?((\.|,)(?<frac>\d{1,}))?(?<zone>Z|((?<offset>-|\+)(?<offseth>[01]\d|2[0-3])(:(?<offsetm>[0-5]\d))?))?)?)?)?)$"
      );
      
      /// <summary> 
      /// Parse the given ISO Date into a <see cref="PartialDateTime"/>.
      /// </summary>
      /// <param name="isoDate">ISO date string form.</param>    
      /// <returns>The partial DateTime form of the ISO Date.</returns>
      /// <exception cref="ArgumentNullException">
      /// If <paramref name="isoDate"/> is <c>null</c>
      /// </exception>
      /// <exception cref="ArgumentOutOfRangeException">
      /// If <paramref name="isoDate"/> is not a complete ISO date.
      /// </exception>
      public static PartialDateTime ParseIsoDateString(string isoDate)
      {
         if (isoDate == null)
         {
            throw new ArgumentNullException("isoDate");
         }

         //Find matching dates
         MatchCollection matches = _CompleteIsoDate.Matches(isoDate);
         // Fields not captured stay null, which is how truncation is kept: "1999-05" gives Month 5
         // and a null Day.
         PartialDateTime dt = new PartialDateTime();

         //we did not match the regex so this
         //is not a legal iso date.
         if (matches.Count == 0)
         {
            // A blank string, a truncated form such as "99" or a mix of hyphenated and plain parts
            // all fail the anchored pattern.
            throw new ArgumentOutOfRangeException("isoDate");
         }

         //Since we are capturing named groups, it makes it ultra simple to get the specific parts of the date.
         GroupCollection groups = matches[0].Groups;
         // Year is always captured on a match, so Value cannot throw here.
         dt.Year = GetGroupValueInt(groups["year"]).Value;
         dt.Month = GetGroupValueInt(groups["month"]);
         dt.Day = GetGroupValueInt(groups["day"]);
         dt.Hour = GetGroupValueInt(groups["hour"]);
         dt.Minute = GetGroupValueInt(groups["min"]);
         dt.Second = GetGroupValueInt(groups["sec"]);        
         // A fraction is kept only after seconds; "1999-01-01T12.5" matches but its fraction is
         // dropped, since it would stand for part of an hour.
         if (dt.Second != null)
         {
            dt.Fraction = GetGroupValueDouble(groups["frac"]);
         }
         if (groups["zone"].Success)
         {
            if (groups["zone"].Value.Equals("Z"))
            {
               dt.TimeZone = BasicTimeZone.Utc;
            }
            else
            {
               // "+10:30" gives sign 1, hour 10 and minute 30; "-05" gives hour -5 and minute 0,
               // with the sign carried on both the hour and the minute.
               int sign = (groups["offset"].Value.Equals("-")) ? -1 : 1;
               // offseth is always present when zone is not "Z", so Value is safe here.
               int? hour = GetGroupValueInt(groups["offseth"]).Value * sign;
               int? minute = GetGroupValueInt(groups["offsetm"]) * sign;
               dt.TimeZone = new BasicTimeZone(hour.Value, (minute == null)? 0 : minute.Value);
            }
         }
         return dt;
      }
      
      private static int? GetGroupValueInt(Group group)
      {
         int value = 0;
         // Invariant culture keeps parsing independent of the thread's regional settings.
         if (group.Success && int.TryParse(group.Value, NumberStyles.Integer, CultureInfo.InvariantCulture, out value))
         {
            return value;
         }
         return null;
      }

      private static double? GetGroupValueDouble(Group group)
      {
         double value = 0.0;
         // The digits are read as a decimal fraction: "25" becomes 0.25 and "050" becomes 0.05.
         if (group.Success && double.TryParse("0." + group.Value, NumberStyles.Float, CultureInfo.InvariantCulture, out value))
         {
            return value;
         }
         return null;
      }
      
      /// <summary>
      /// Format a PartialDateTime into a ISO date string.
      /// </summary>
      /// <param name="dt">The partial DateTime to convert.</param>
      /// <returns>The ISO date string representation.</returns>
      public static string FormatIsoDateString(PartialDateTime dt)
      {
         // Output is always the extended hyphen and colon form, whatever form was parsed.
         string isoDate = "";
         // Years below 1000 are zero padded, so 987 gives "0987".
         isoDate += dt.Year.ToString("0000", CultureInfo.InvariantCulture);
         
         if (dt.Month != null)
         {
            isoDate += "-" + dt.Month.Value.ToString("00", CultureInfo.InvariantCulture);
            // Each field is written only when all larger fields are present; a Day with no Month
            // is never written.
            if (dt.Day != null)
            {
               isoDate += "-" + dt.Day.Value.ToString("00", CultureInfo.InvariantCulture);
               if (dt.Hour != null)
               {
                  isoDate += "T" + dt.Hour.Value.ToString("00", CultureInfo.InvariantCulture);
                  if (dt.Minute != null)
                  {
                     isoDate += ":" + dt.Minute.Value.ToString("00", CultureInfo.InvariantCulture);
                     if (dt.Second != null)
                     {
                        isoDate += ":" + dt.Second.Value.ToString("00", CultureInfo.InvariantCulture);
                        if (dt.Fraction != null)
                        {
                           // A fraction of 0.25 gives "0.25" and the part after the separator,
                           // "25", is written; a whole value such as 0 has no separator and is
                           // written as "0".
                           string decimalPlaces = dt.Fraction.Value.ToString("0.####################", NumberFormatInfo.InvariantInfo);
                           int idx = decimalPlaces.IndexOf(NumberFormatInfo.InvariantInfo.NumberDecimalSeparator);

                           if (idx > -1)
                           {
                              decimalPlaces = decimalPlaces.Remove(0, idx + 1);
                           }
                           isoDate += "." + decimalPlaces;
                        }
                     }
                  }

                  //Process the timezone
                  BasicTimeZone tz = dt.TimeZone;
                  if (tz != null)
                  {
                     // A zero offset is written as "Z", so "+00:00" reads back as UTC.
                     if (tz.TotalOffsetMillis == 0)
                     {
                        isoDate += "Z";
                     }
                     else
                     {

                        if (tz.TotalOffsetMillis > 0)
                        {
                           isoDate += "+";
                        }
                        else
                        {
                           isoDate += "-";
                        }
                        // Minutes are always written: an offset of -5 hours gives "-05:00".
                        isoDate += Math.Abs(tz.OffsetHour).ToString("00", CultureInfo.InvariantCulture) +
                                   ":" +
                                   Math.Abs(tz.OffsetMinute).ToString("00", CultureInfo.InvariantCulture);
                     }
                  }
               }
            }
         }

         return isoDate;
      }
   }
}
