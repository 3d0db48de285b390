/// <summary>
/// Result of a matching step: none, matched, cancelled or an error.
/// </summary>
public enum MatchInputType
{
    None,
    Matched,
    Cancelled,
    Error
}
