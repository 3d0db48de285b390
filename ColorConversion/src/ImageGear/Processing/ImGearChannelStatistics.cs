namespace ImageGear.Processing
{
  // -------------------------------------------------------------------------
  /// <summary>
  /// Stores variations of statistics (min, max, avg) per channel.
  /// </summary>
  public struct ImGearChannelStatistics
  {
    /// <summary>
    /// Values are stored as 64-bit. The int Min and Max accessors throw when the value does not
    /// fit.
    /// </summary>
    private long  _Min64;
    private long  _Max64;
    private double _Average;

    /// <summary>
    /// Accesses the Minimum channel value.
    /// </summary>
    /// <exception cref="ImGearF1Exception">An ImGearException or an ImGearF1Exception with one of the following error codes:
    /// <para>PARAMETER_HAS_INVALID_VALUE</para>
    /// </exception>
    public int Min {
      get
      {
        // Only underflow is checked for Min, since it is set from an int or from Min64.
        if (_Min64 < int.MinValue)
          Core.ImGearException.ThrowError(Core.ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Value overflow. Please use Min64 field.");
        return (int)_Min64;
      }
      set
      {
        _Min64 = value;
      }
    }

    /// <summary>
    /// Accesses the Maximum channel value.
    /// </summary>
    /// <exception cref="ImGearF1Exception">An ImGearException or an ImGearF1Exception with one of the following error codes:
    /// <para>PARAMETER_HAS_INVALID_VALUE</para>
    /// </exception>
    public int Max {
      get
      {
        // Only overflow is checked for Max. Values that do not fit need Max64.
        if (_Max64 > int.MaxValue)
          Core.ImGearException.ThrowError(Core.ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Value overflow. Please use Max64 field.");
        return (int)_Max64;
      }
      set
      {
        _Max64 = value;
      }
    }

    /// <summary>
    /// Accesses the Minimum channel value.
    /// </summary>
    public long Min64 
    {
      get {
        return _Min64;
      }
      set
      {
        _Min64 = value;
      }
    }

    /// <summary>
    /// Accesses the Maximum channel value.
    /// </summary>
    public long Max64 {
      get
      {
        return _Max64;
      }
      set
      {
        _Max64 = value;
      }
    }

    /// <summary>
    /// Accesses the mean value within the channel.
    /// </summary>
    public double Average 
    {
      get {
        return _Average;
      }
      set
      {
        _Average = value;
      }
    }
  }
}
