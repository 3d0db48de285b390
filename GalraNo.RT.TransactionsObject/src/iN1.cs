/*
 * COM-visible contract for the name segment. It declares the six elements and DataElements, but
 * the XML property is not part of it.
 */
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace GalraNo.RT.TransactionsObject
{
	[ComVisible(true)]
	public interface iN1
	{
		string EntityIdentifierCode
		{
			get;
			set;
		}
		string Name
		{
			get;
			set;
		}
		string IdentificationCodeQualifier
		{
			get;
			set;
		}
		string IdentificationCode
		{
			get;
			set;
		}
		string EntityRelationshipCode
		{
			get;
			set;
		}
		string EntityIdentifierCode2
		{
			get;
			set;
		}
        List<string> DataElements { get; }
	}
}
