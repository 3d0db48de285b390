/*
 * Message set definition grouping composites, segments, messages, validation tables, separators,
 * message type field names and validation error settings. Flags cover fixed width, segment
 * trimming, and whether separators and error settings initialize from the parent.
 */
namespace Dravonix.Symphonia3.MetaElements
{
	/// <summary>
	/// Interface IMVMessageSet
	/// </summary>
	public interface IMVMessageSet : IMVMessageElement
	{
		bool							FixedWidth					{ get; }
		bool							TrimmingSegments			{ get; }
		bool							InitializingSeparatorsFromParent { get; }
		/// <summary>
		/// The only flag in this interface that callers can also set.
		/// </summary>
		bool							InitializingValidationErrorSettingsFromParent { get; set; }

		MVCompositeCollection			Composites					{ get; }
		MVSegmentCollection				Segments					{ get; }
		MVMessageCollection				Messages					{ get; }
		MVValidationTableCollection		ValidationTables			{ get; }
		MVSeparatorCollection			Separators					{ get; }
		StringCollection				MessageTypeFields			{ get; }
		MVValidationErrorSettingCollection ValidationErrorSettings	{ get; }
	}
}
