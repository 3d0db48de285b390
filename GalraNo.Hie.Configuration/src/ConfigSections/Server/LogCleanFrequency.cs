/*
 * Server-side list of log cleanup intervals, running from never through thirty days.
 */
namespace GalraNo.Hie.Configuration.ConfigSections.Server
{
  public enum LogCleanFrequency
  {
    Never,
    OneDay,
    FiveDays,
    TenDays,
    FifteenDays,
    ThirtyDays
  }
}
