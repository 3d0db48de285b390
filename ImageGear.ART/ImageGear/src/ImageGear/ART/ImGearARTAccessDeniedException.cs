using ImageGear.Core;
using System;

namespace ImageGear.ART
{
	/// <summary>
	/// Exception thrown when a secured operation is not permitted by
	/// the access rights that has been set on the page or page mark.
	/// </summary>
    /// <exclude />
	public class ImGearARTAccessDeniedException : ImGearException
	{
		private ImGearARTAccessRights	requiredAccessRights;
		private ImGearARTPage			artPage;
		private Object					secureObject;

		internal ImGearARTAccessDeniedException(
			ImGearARTAccessRights   requiredAccessRights,
			ImGearARTPage			artPage,
			Object					secureObject)
			: base(ImGearErrorCodes.ERROR_ART_NO_ACCESS, string.Empty, 0, 0)
		{
			// Assignment goes through private setters, so the values are fixed once the exception
			// is built.
			this.RequiredAccessRights	= requiredAccessRights;
			this.ArtPage				= artPage;
			this.SecureObject			= secureObject;

		}

		/// <summary>
		/// The access rights required to perform the operation being attempted.
		/// </summary>
        /// <exclude />
		public ImGearARTAccessRights RequiredAccessRights
		{
			get
			{
				// Lets handlers find out which right was missing, such as View, Edit, Move or
				// Resize.
				return ( this.requiredAccessRights);
			}
			private set
			{
				this.requiredAccessRights = value;
			}
		}

		/// <summary>
		/// The ART Page associated with the operation.
		/// </summary>
        /// <exclude />
		public ImGearARTPage ArtPage
		{
			get
			{
				return ( this.artPage);
			}
			private set
			{
				this.artPage = value;
			}
		}

		/// <summary>
		/// The secure object associated with the operation.
		/// </summary>
		public object SecureObject
		{
			// The mark or other object whose rights check failed; its type depends on the caller.
			get
			{
				return ( this.secureObject);
			}
			private set
			{
				this.secureObject = value;
			}
		}
	}
}
