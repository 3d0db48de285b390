/*
 * COM-visible contract for the individual or organization name segment. It declares the twelve
 * string elements, in the same order in which NM1 writes them to XML, plus DataElements. The XML
 * property itself is not declared here.
 */
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace GalraNo.RT.TransactionsObject
{
	[ComVisible(true)]
	public interface iNM1
	{
		string EntityIdentifierCode
		{
			get;
			set;
		}
		string EntityTypeQualifier
		{
			get;
			set;
		}
		string Name
		{
			get;
			set;
		}
		string FirstName
		{
			get;
			set;
		}
		string MiddleName
		{
			get;
			set;
		}
		string NamePrefix
		{
			get;
			set;
		}
		string NameSuffix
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
		string NameLastOrOrganizationName2
		{
			get;
			set;
		}
		List<string> DataElements { get;}
	}
}
