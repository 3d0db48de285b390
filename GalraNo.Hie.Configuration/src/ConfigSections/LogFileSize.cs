using System.ComponentModel;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Configuration.ConfigSections
{
  [DataContract(Namespace = "")]
  public enum LogFileSize
  {
    // size is represented in MB
    [EnumMember]
    [Description("2 MB")]
    Two,
    [EnumMember]
    [Description("5 MB")]
    Five,
    [EnumMember]
    [Description("10 MB")]
    Ten,
    [EnumMember]
    [Description("20 MB")]
    Twenty,
    [EnumMember]
    [Description("50 MB")]
    Fifty,

        // Values the gateway names that no source gives; only their uniqueness matters.
        _2MB,
        _5MB,
        _10MB,
        _20MB,
        _50MB
    }
}
