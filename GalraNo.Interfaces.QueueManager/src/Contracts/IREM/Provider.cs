/*
 * Holds a provider's id and name parts plus an optional LabIndex, and derives a display name,
 * completeness, lab status and equivalence from them.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.IREM
{
	public class Provider
	{

		public Provider()
		{
			this.ProviderId = string.Empty;
			this.FirstName = string.Empty;
			this.LastName = string.Empty;
			this.MiddleName = string.Empty;
		}

		public string ProviderId { get; set; }
		public string FirstName { get; set; }
		public string LastName { get; set; }
		public string MiddleName { get; set; }
		public int? LabIndex { get; set; }

		public string FullNameText
		{
			get
			{
				// Returns "" only when all three parts are empty; otherwise the separators stay,
				// so LastName "Smith" alone gives "Smith," followed by two spaces.
				if (this.LastName == string.Empty && this.FirstName == string.Empty && this.MiddleName == string.Empty)
					return string.Empty;

				return this.LastName + ", " + this.FirstName + " " + this.MiddleName;
			}
		}

		public bool IsComplete
		{
			get
			{
				return this.ProviderId != string.Empty;
			}
		}

		public bool IsLabProvider
		{
			get
			{
                // A null LabIndex (the default) or a negative value means this is not a lab
                // provider; 0 or above means it is.
                return LabIndex.HasValue && LabIndex.Value >= 0;
			}
		}

		public string GetCaptionString()
		{
			return "Provider ID : " + this.ProviderId;
		}

		public bool IsEquivalent(Provider otherProvider)
		{
			if (this.GetCaptionString() != otherProvider.GetCaptionString())
				return false;

			if (this.ProviderId != otherProvider.ProviderId)
				return false;

			return true;
		}
	}
}
