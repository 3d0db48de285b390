/*
 * COM-visible contract for the administrative contact segment: a function code, a contact name,
 * three qualifier and number pairs, an inquiry reference and the element list. The XML property is
 * not declared here.
 */
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace GalraNo.RT.TransactionsObject
{
	[ComVisible(true)]
	public interface iPER
	{
		string ContactFunctionCode
		{
			get;
			set;
		}
		string ContactName
		{
			get;
			set;
		}
		string CommunicationNumberQualifier
		{
			get;
			set;
		}
		string CommunicationNumber
		{
			get;
			set;
		}
		string CommunicationNumber2Qualifier
		{
			get;
			set;
		}
		string CommunicationNumber2
		{
			get;
			set;
		}
		string CommunicationNumber3Qualifier
		{
			get;
			set;
		}
		string CommunicationNumber3
		{
			get;
			set;
		}
		string ContactInquiryReference
		{
			get;
			set;
		}
		List<string> DataElements { get;}
	}
}
