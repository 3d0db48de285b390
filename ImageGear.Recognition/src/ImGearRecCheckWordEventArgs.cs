/*
 * Carries one recognized word from a zone's check-word callback to the zone's handlers and carries
 * their verdict back. The word is fixed at construction, while Opinion starts as UNRESOLVED and is
 * read back after all handlers have run.
 */
using System;
using ImageGear.Core;

namespace ImageGear.Recognition
{
	/// <summary>
	/// Provides information for the ImGearRecZone.CheckWord event.
	/// </summary>
	public sealed class ImGearRecCheckWordEventArgs : System.EventArgs
	{
		// ---------------------------------------------------------------------
		// Fields
		// ---------------------------------------------------------------------
		
		private readonly string mCheckWord = null;
		private ImGearRecCheckWordOpinion mOpinion = ImGearRecCheckWordOpinion.UNRESOLVED;

		// ---------------------------------------------------------------------
		// Internal Constructors and Destructors
		// ---------------------------------------------------------------------

		internal ImGearRecCheckWordEventArgs( string checkWord )
		{
			mCheckWord = checkWord;
		}

		// ---------------------------------------------------------------------
		// Public Properties
		// ---------------------------------------------------------------------

		public string CheckWord
		{
			get
			{
				return mCheckWord;
			}
		}

		public ImGearRecCheckWordOpinion Opinion
		{
			get
			{
				return mOpinion;
			}
			set
			{
				// Nothing is merged here: when several handlers share one instance, the value from
				// the last one to assign is what comes back.
				mOpinion = value;
			}
		}
	}
}
