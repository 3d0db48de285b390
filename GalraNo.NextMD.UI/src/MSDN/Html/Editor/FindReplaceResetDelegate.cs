namespace MSDN.Html.Editor
{
	/// <summary>
	/// Represents the method that resets a find and replace operation.
	/// </summary>
	internal delegate void FindReplaceResetDelegate();
}
