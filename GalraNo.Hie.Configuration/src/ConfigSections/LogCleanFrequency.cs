using System.Runtime.Serialization;

namespace GalraNo.Hie.Configuration.ConfigSections
{
  /// <summary>
  /// An empty namespace keeps serialized names free of a contract namespace.
  /// </summary>
  [DataContract(Namespace = "")]
  public enum LogCleanFrequency
  {
    [EnumMember]
    Never,
    [EnumMember]
    OneDay,
    [EnumMember]
    FiveDays,
    [EnumMember]
    TenDays,
    [EnumMember]
    FifteenDays,
    [EnumMember]
    ThirtyDays,

    // Names that the gateway gives the same lengths (1, 5, 10, 15 and 30 days).
    Day = OneDay,
    Week = FiveDays,
    Fortnite = TenDays,
    Month = FifteenDays,
    Mid_Year = ThirtyDays
  }
}
