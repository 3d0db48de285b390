namespace GalraNo.PatientPortal.Contract
{
  using System;

  /// <summary>
  ///   Provides access to details about the execution environment in which the system is hosted.
  /// </summary>
  [Serializable]
  public sealed class ExecutionEnvironment
  {
      /// <summary>
    ///   Initializes a new instance of the <see cref = "T:ExecutionEnvironment" /> class.
    /// </summary>
    /// <param name = "zone">The execution zone to use.</param>
    /// <param name = "machineName">The machine name of the current host.</param>
    public ExecutionEnvironment(ExecutionZone zone, string machineName)
    {
      // The machine name is stored as given, with no null or empty check; both values are fixed
      // once constructed because the setters are private.
      this.MachineName = machineName;
      this.Zone = zone;
    }

    /// <summary>
    ///   Gets the machine name of the current host.
    /// </summary>
    public string MachineName { get; private set; }

    /// <summary>
    ///   Gets the execution zone the current host is in.
    /// </summary>
    public ExecutionZone Zone { get; private set; }
  }
}
