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
    ThirtyDays
  }
}
