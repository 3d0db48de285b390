/*
 * Links an ErrorCode to a description and a severity that callers can change.
 */
namespace Dravonix.Symphonia3.MetaElements
{
	/// <summary>
	/// Interface IMVValidationErrorSetting
	/// </summary>
	public interface IMVValidationErrorSetting
	{
		string				Description				{ get; }
		ErrorCode			ErrorNumber				{ get; }
		ErrorSeverity		ErrorSeverity			{ get; set; }
	}
}
