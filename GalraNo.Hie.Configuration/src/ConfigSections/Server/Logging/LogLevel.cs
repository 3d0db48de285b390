/*
 * Server log severity levels, ordered from ALL through OFF and serialized as data-contract
 * members.
 */
using System.Runtime.Serialization;

namespace GalraNo.Hie.Configuration.ConfigSections.Server.Logging
{
  [DataContract]
  public enum LogLevel
  {
    
    [EnumMember]
    ALL,
    [EnumMember]
    DEBUG,
    [EnumMember]
    INFO,
    [EnumMember]
    WARN,
    [EnumMember]
    ERROR,
    [EnumMember]
    FATAL,
    [EnumMember]
    OFF
  }
}
