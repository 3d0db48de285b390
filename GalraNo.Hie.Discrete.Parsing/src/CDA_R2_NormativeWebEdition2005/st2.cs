/*
 * Requires a SchemaString of at least GetMinLength characters, which is one. The value-taking
 * constructors run Validate and throw on an empty value, while st2() builds an unchecked instance.
 */
using System;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{

  internal class st2 : SchemaString
  {
		internal st2(){}
		internal st2(string newValue): base(newValue)
		{
			Validate();
		}

		internal st2(SchemaString newValue): base(newValue)
		{
			Validate();
		}

		internal void Validate()
		{
			if (this.Value.Length < this.GetMinLength())
				throw new Exception("Value of st is too short.");
		}

		internal int GetMinLength(){return 1;}


  }//End of class

}//End of namespace
