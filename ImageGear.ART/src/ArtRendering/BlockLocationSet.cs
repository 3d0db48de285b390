/*
 * Groups four BlockLocation references, header, body, trailer and footer, all null until they are
 * assigned.
 */
namespace ArtRendering {
	internal class BlockLocationSet
	{
		public BlockLocation Header;
		public BlockLocation Body;
		public BlockLocation Trailer;
		public BlockLocation Footer;

		public BlockLocationSet() {
			this.Header = null;
			this.Body = null;
			this.Trailer = null;
			this.Footer = null;
		}
    }
}
