namespace ImageGear.ART
{
  /// <summary>
  /// Provides an exclusive handle for internal objects, to prohibit some reverse inheritence operations.
  /// </summary>
  public abstract class ImGearARTAccessToken
  {
    /// <summary>
    /// The protected constructor means only derived types can create a token.
    /// </summary>
    protected ImGearARTAccessToken()
    { }
  }
}
