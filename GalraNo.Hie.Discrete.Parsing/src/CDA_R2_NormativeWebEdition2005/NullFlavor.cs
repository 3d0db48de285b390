/*
 * String value type built on SchemaString whose Validate has no checks, so each constructor
 * accepts any text unchanged.
 */
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005 {
	internal class NullFlavor : GalraNo.Hie.Discrete.Parsing.Utils.SchemaString
	{
		internal NullFlavor() {}

		internal NullFlavor ( string newValue ) :
		base (newValue)
		{
			Validate();
		}

		internal NullFlavor ( GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue ) :
		base (newValue) {
			Validate();
		}

		/// <summary>
		/// Empty body: no value is rejected.
		/// </summary>
		internal void Validate() {
		}
	}
}
