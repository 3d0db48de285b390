/*
 * Restricts a SchemaLong to values of zero or more, checked only by the string and copy
 * constructors; parsing "-3" throws, while an empty string passes as zero.
 */
using System;

using GalraNo.Hie.Discrete.Parsing.Utils;

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{

internal class NumberType : SchemaLong
{
	internal NumberType() : base()
	{
	}

	internal NumberType(string newValue) : base(newValue)
	{
		Validate();
	}

	internal NumberType(SchemaLong newValue) : base (newValue)
	{
		Validate();
	}

	internal void Validate()
	{
		if(CompareTo(GetMinInclusive()) < 0)
			throw new Exception("Value of Number is out of range.");
	}

	internal SchemaLong GetMinInclusive()
	{
		return new SchemaLong("0");
	}
}

}
