/*
 * Identifies a location by LocationId, which alone drives the caption, the completeness check and
 * equivalence; Description plays no part in any of them.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.IREM
{
	public class Location
	{
		public Location()
		{
			this.LocationId = string.Empty;
			this.Description = string.Empty;
		}

		public string LocationId { get; set; }
		public string Description { get; set; }

		public bool IsComplete
		{
			get
			{
				return this.LocationId != string.Empty;
			}
		}

		public string GetCaptionString()
		{
			return this.LocationId;
		}

		public bool IsEquivalent(Location otherLocation)
		{
			if (this.GetCaptionString() != otherLocation.GetCaptionString())
				return false;

			return true;
		}
	}
}
