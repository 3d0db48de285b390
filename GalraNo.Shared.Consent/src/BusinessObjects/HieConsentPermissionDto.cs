/*
 * Holds one selectable permission code, its display text and policy id.
 */
namespace GalraNo.Shared.Consent.BusinessObjects
{
	public class HieConsentPermissionDto
	{
		public string Permission { get; set; }
		public string DisplayName { get; set; }
		public int PolicyId { get; set; }
	}
}
