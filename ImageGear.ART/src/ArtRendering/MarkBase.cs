using App.Metadata;
using ArtRendering;

namespace ArtRendering
{
	/// <summary>
	/// Summary description for MarkBase.
	/// </summary>
	internal abstract class MarkBase
	{
		#region Base Mark Class
		/// <summary>
		/// Kept from construction for the mark's lifetime; this class never replaces it.
		/// </summary>
		private App.Metadata.IGraphicsTarget conversionContext;

		public int HandleSize = 4;
				
		#endregion //Base Mark Class

		#region Constructors/Destructors
		/// <summary>
		/// Constructor. Initializes all members.
		/// </summary>
		/// <param name="context">Context that mark is applied to.</param>
		public MarkBase(App.Metadata.IGraphicsTarget context)
		{
			conversionContext = context;			
			// A MarkID of -1 means no identifier has been assigned yet.
			MarkID = -1;
			IsMarkSelected = false;			
		}
		#endregion //Constructors                

		public int MarkID
		{
			get;
			set;
		}

		public bool IsMarkSelected
		{
			get;
			set;
		}
	}
}
