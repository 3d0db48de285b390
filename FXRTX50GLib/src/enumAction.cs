/*
 * Two actions, implicitly numbered 0 for ACT_Initialize and 1 for ACT_MoveText.
 */
namespace FXRTX50GLib
{
	public enum enumAction
	{
		ACT_Initialize,
		ACT_MoveText
	}
}
