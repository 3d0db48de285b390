/*
 * Element type with only a constructor that forwards to its XCD base.
 */
namespace A
{
	internal sealed class QMD : XCD, PMD
	{
		public QMD(string prefix, string localName, string namespaceURI, JWD context) : base(prefix, localName, namespaceURI, context)
		{
		}
	}
}
