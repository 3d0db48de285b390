using GalraNo.Shared.Letters;

namespace GalraNo.Shared.Letters
{
	/// <summary>
	/// This is implemented by letter types that fill in their own default letter data.
	/// </summary>
	public interface IDefaultLetter
	{
		#region Core

		/// <summary>
		/// This function requests a call that sets default letter data
		/// </summary>
		/// <param name="letter">Letter</param>
		void DefineDefaultLetter(ref Letter letter);
		#endregion
	}
}
