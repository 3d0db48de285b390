using System.Runtime.Serialization;

namespace GalraNo.Hie.Configuration.ConfigSections.Server.Logging
{
  /// <summary>
  /// The member names are serialized, so renaming one breaks configs that are already saved.
  /// </summary>
  [DataContract]
  public enum RollingMode
  {
    [EnumMember]
    Once,//Indicates the log file should never roll over.
    [EnumMember]
    Size,//Indicates the log file should roll over when it gets to a certain size
    [EnumMember]
    Date, //Indicates  the log file shoul roll over every so often
    [EnumMember]
    Composite //Indicates  the log file should roll over on BOTH date and size
  }
}
