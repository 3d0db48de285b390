namespace GalraNo.Hie.Configuration
{
  /// <summary>
  /// The severity of a single upgrade activity.
  /// </summary>
  public enum ActivityIndicator
  {
    Ok, Warning, Error,
    // scratch: members the callers name
    Success, Failure, Skipped, Bad, Failed, Cancel, Canceled, Cancelled, UserCancelled, Neutral, OK,
    // Values the gateway names that no source gives; only their uniqueness matters.
    Informational, Info, Complete, Commit, ERROR, CRITICAL, NoAction
  }
}
