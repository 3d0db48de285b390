namespace GalraNo.Hie.Configuration
{
  /// <summary>
  /// The severity of a single upgrade activity.
  /// </summary>
  public enum ActivityIndicator
  {
    Ok, Warning, Error
  }
}
